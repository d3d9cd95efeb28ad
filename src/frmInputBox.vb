Imports System.Data.SqlServerCe
Public Class frmInputBox

    Private Sub frmInputBox_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        'set the dialog results of the buttons
        btnOK.DialogResult = Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel
        'populate the combo
        PopulateCombo()
        SIP.Enabled = True

    End Sub

    ''' <summary>
    ''' Picking any route deletes it at once, with no confirmation.
    ''' </summary>
    Private Sub cmbRoute_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmbRoute.SelectedIndexChanged
        Dim route As String

        'get the selected text from the combo
        route = cmbRoute.Text
        'if the route is empty or has no length then exit
        If Len(route) > 0 Then
            'delete the value from the database
            sql = "DELETE FROM tblRoute WHERE tblRoute.strRoute = @route"
            Dim cmd As New SqlCeCommand(sql, cn)
            ' The name goes in as a parameter, so quotes in it need no escaping; every row with
            ' that name is removed.
            cmd.Parameters.Add(New SqlCeParameter("@route", route))
            cmd.ExecuteNonQuery()
            cmd = Nothing
            'refresh the combo
            PopulateCombo()
            'tell the user that the route is deleted
            MsgBox("Route deleted.", MsgBoxStyle.Information, route)
        End If
        

    End Sub
    ''' <summary>
    ''' Populates a combobox with the routes held in the database
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub PopulateCombo()
        Dim rs As SqlCeDataReader

        'read the routes from the database
        sql = "SELECT tblRoute.strRoute FROM tblRoute ORDER BY tblRoute.strRoute"
        Dim cmd As New SqlCeCommand(sql, cn)
        ' Clear first so a refill after a delete does not list routes twice.
        cmbRoute.Items.Clear()
        cmbRoute.Refresh()
        rs = cmd.ExecuteReader
        'iterate through the records and place in the combo
        Do While rs.Read
            ' strRoute must not be null here, since GetString throws on a null value.
            cmbRoute.Items.Add(rs.GetString(0))

        Loop
        cmd = Nothing
        'close the reader
        rs.Close()
        'release it
        rs = Nothing

    End Sub
End Class
