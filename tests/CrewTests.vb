''' <summary>Captains (frmCommanders) and Co Pilots (frmCoPilots) work alike; each has its test.</summary>
Public Class CrewTests

    Private Shared Sub Run(ByVal f As Form, ByVal used As String)
        Dim tab As TabControl = Find(Of TabControl)(f).Single()
        Dim name As TextBox = Ctl(Of TextBox)(f, "txtName")
        Dim list As ListView = Find(Of ListView)(f).Single()
        Dim archive As CheckBox = Ctl(Of CheckBox)(f, "chkArchive")
        Dim pick As Action(Of String) =
            Sub(who)
                tab.SelectedIndex = 1
                Click(f, "All")
                list.Items.Cast(Of ListViewItem)().First(Function(i) i.Text = who).Selected = True
            End Sub
        ' an empty name is not saved
        name.Text = ""
        Ctl(Of TextBox)(f, "txtTel").Text = "0123"
        Click(f, "Update")
        name.Text = "B Brown"
        Click(f, "Update")
        ' a second B Brown is refused
        pick(used)
        Click(f, "New")
        name.Text = "B Brown"
        Click(f, "Update")
        tab.SelectedIndex = 1
        Assert.Equal({"B Brown", used, "Self"}.OrderBy(Function(n) n), list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        ' rename the one the entry names: the entry follows
        pick(used)
        name.Text = "Z Zed"
        Click(f, "Update")
        Ctl(Of TextBox)(f, "txtNotes").Text = "renamed"
        Click(f, "Update")
        ' archive: gone from the active list, still in All
        pick("B Brown")
        archive.CheckState = CheckState.Checked
        Click(f, "Update")
        tab.SelectedIndex = 1
        Click(f, "Refresh")
        Assert.DoesNotContain("B Brown", list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        Click(f, "All")
        Assert.Contains("B Brown", list.Items.Cast(Of ListViewItem)().Select(Function(i) i.Text))
        ' delete: refused while an entry names it
        pick("Z Zed")
        Click(f, "Delete")
        ' the one loaded is deleted, whatever the name box says
        pick("B Brown")
        name.Text = "Z Zed"
        Click(f, "Delete")
        Assert.Equal(4, Seen.Where(Function(m) m.EndsWith("details updated.")).Count())
    End Sub

    <Fact>
    Public Sub CaptainsAreAddedRenamedArchivedAndDeleted()
        Fresh()
        Seed()
        Ui(Sub() Run(Open(Of frmCommanders)(), "J Smith"))
        Assert.Equal("Z Zed", Scalar("SELECT strCommander FROM tblLogtxt WHERE ID = 1"))
        Assert.Equal("Self,Z Zed renamed", Scalar("SELECT group_concat(strName || ifnull(' ' || strNotes, '')) FROM (SELECT strName, strNotes FROM tblCommanders ORDER BY strName)"))
        Assert.Contains("FOREIGN KEY constraint failed", String.Join(" ", Seen))
        Assert.Equal("Deleted: Commander deleted", Seen.Last())
    End Sub

    <Fact>
    Public Sub CoPilotsAreAddedRenamedArchivedAndDeleted()
        Fresh()
        Seed()
        Ui(Sub() Run(Open(Of frmCoPilots)(), "A Jones"))
        Assert.Equal("Z Zed", Scalar("SELECT strCoPilot FROM tblLogtxt WHERE ID = 1"))
        Assert.Equal("Self,Z Zed renamed", Scalar("SELECT group_concat(strName || ifnull(' ' || strNotes, '')) FROM (SELECT strName, strNotes FROM tblCoPilots ORDER BY strName)"))
        Assert.Contains("FOREIGN KEY constraint failed", String.Join(" ", Seen))
        Assert.Equal("Deleted: Co Pilot deleted", Seen.Last())
    End Sub
End Class
