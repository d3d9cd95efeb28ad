Option Explicit On

Imports System.Data.SqlServerCe

Public Class frmMain
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "


    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call

    End Sub

    Public Shared Sub Main()
        Application.Run(New frmMain)
    End Sub

#End Region

    Private Sub frmMain_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Activated
        ' Each button below raises Activated again when its dialog closes, so the connection
        ' check and the labels rerun after every child screen.
        If cnValid = False Then
            Start_eLog()
            If cnValid = False Then FillInDetails() : Exit Sub
        End If

        Dim sql As String = "SELECT blnRegistered FROM tblAdmin"
        Dim cmd As New SqlCeCommand(sql, cn)
        ' The scalar is read as text and converted to Boolean, so the column must hold a value
        ' that conversion accepts.
        Dim blnRegistered As Boolean = cmd.ExecuteScalar.ToString()
        If blnRegistered = False Then
            lblRegistered.Visible = True
        Else
            lblRegistered.Visible = False
        End If

        Call FillInDetails()
    End Sub

    Private Sub frmMain_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        '? Compact database ? One notion is 100 added records.
        'This is SQL to clean up debris left from BIF (deleting from LogTxt will take care of the Airframe table
        sql = "DELETE FROM tblLogtxt WHERE (blnPending = 0) AND (FltTime IS NULL) AND (IFR IS NULL)" & _
                " AND (Instructor IS NULL) AND (Simulator IS NULL)"
        ' The delete runs before compaction so the space of the removed empty entries is
        ' reclaimed. Only entries not pending, with flight time, IFR, instructor and simulator all
        ' null, are removed.
        Call sqlDB(sql)
        Call CompactDatabase()
        Call StorageCard()
        Application.Exit()
    End Sub

    Private Sub btnSQL_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSQL.Click
        If PullSQLdata() = True Then
            btnSQL.Visible = False
        Else
            ' On failure the connection is marked invalid, so FillInDetails shows the SQL button
            ' again.
            cnValid = False
        End If
        Call FillInDetails()
    End Sub

    Private Sub btnAdmin_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdmin.Click
        Dim frmAd As New frmAdmin
        frmAd.ShowDialog()
        OnActivated(EventArgs.Empty)
    End Sub
    Private Sub btnAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAdd.Click
        Dim frmL As New frmLog
        frmL.ShowDialog()
        OnActivated(EventArgs.Empty)
    End Sub
    Private Sub btnAircraft_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnAircraft.Click
        Dim frmA As New frmAircraft
        frmA.ShowDialog()
        OnActivated(EventArgs.Empty)
    End Sub
    Private Sub btnCommanders_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCommanders.Click
        Dim frmC As New frmCommanders
        frmC.ShowDialog()
        OnActivated(EventArgs.Empty)
    End Sub
    Private Sub btnCoP_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnCoP.Click
        Dim frmCP As New frmCoPilots
        frmCP.ShowDialog()
        OnActivated(EventArgs.Empty)
    End Sub
    Private Sub btnBIF_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBIF.Click
        Dim frmB As New frmBIF
        frmB.ShowDialog()
        OnActivated(EventArgs.Empty)
    End Sub
    Private Sub btnSummary_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnSummary.Click
        Dim frmS As New frmSummary
        frmS.ShowDialog()
        OnActivated(EventArgs.Empty)
    End Sub
    ''' <summary>
    ''' Shows owner and totals while the connection is valid; otherwise shows the SQL button and
    ''' clears the owner.
    ''' </summary>
    Private Sub FillInDetails()
        Dim count As String
        Dim sum As Double
        If cnValid = True Then
            btnSQL.Visible = False
            Dim sql As String = "SELECT strOwner FROM tblAdmin"
            Dim cmd As New SqlCeCommand(sql, cn)
            lblOwner.Text = Trim(cmd.ExecuteScalar.ToString)
            cmd = Nothing

            sql = "SELECT Count(tblLogtxt.ID) AS CountOfID FROM tblLogtxt"
            cmd = New SqlCeCommand(sql, cn)
            Try
                ' A failed count is swallowed and leaves count as Nothing, which the next test
                ' treats as no entries.
                count = Math.Round(CDbl(cmd.ExecuteScalar.ToString), 1)
            Catch
            End Try
            cmd = Nothing

            If count = "0" Or count = Nothing Then
                lblSummary1.Text = "No eLog entries exist."
            Else
                sql = "SELECT Sum(tblLogtxt.FltTime) AS SumOfFltTime FROM tblLogtxt"
                cmd = New SqlCeCommand(sql, cn)
                ' The flight time total is rounded before the starting summary is added, e.g.
                ' 12.34 becomes 12.3. Entries with no flight time at all sum to NULL, which counts as 0.
                Dim fltSum As Object = cmd.ExecuteScalar
                If Not IsDBNull(fltSum) Then sum = Math.Round(CDbl(fltSum.ToString), 1)
                cmd = Nothing

                'Add the initial bring in summary because it is the start summary, not a flight
                sum += SumBringIn()

                lblSummary1.Text = sum & " hrs / " & count & " records"
            End If
        Else
            btnSQL.Visible = True
            lblOwner.Text = ""
        End If
    End Sub

    Private Sub btnHelp_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnHelp.Click
        MsgBox("The eLog help file is a Pocket Word document called eLog.doc. You can find the file in \Program Files\eLog.", MsgBoxStyle.Information, "eLog help file")
    End Sub

End Class
