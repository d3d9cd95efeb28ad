Imports System.Data.SqlServerCe
Public Class frmImpDate

    Private Sub frmImpDate_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Dim s As DateTime
        Dim d As String

        'set the dialog results of the buttons
        btnOK.DialogResult = Windows.Forms.DialogResult.OK
        btnCancel.DialogResult = Windows.Forms.DialogResult.Cancel

        'get the last date in the database
        sql = "SELECT Max(tblLogtxt.datDate) AS MaxOfdatDate FROM tblLogtxt"
        Dim cmd As New SqlCeCommand(sql, cn)
        ' A log with no entries makes MAX return DBNull, whose ToString gives an empty string.
        d = cmd.ExecuteScalar.ToString
        'if the result is null then set the date to a default
        If d = "" Then
            d = "01 Jan 1945"
        End If
        ' The string is converted to a date using the device's current culture.
        s = d
        'we want to work out the start date for the import which is one day after the last date in the database
        s = DateAdd(DateInterval.Day, 1, s)
        ' Example: a last entry of 31 Dec 2005 shows as 01 01 2006.
        d = s.ToString("dd MM yyyy")

        'release the command
        cmd = Nothing
        
        'create a string of the date and use that as the start date for the import function
        txtDate.Text = d

    End Sub

    Private Sub txtDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDate.GotFocus
        SIP.Enabled = True
    End Sub

    Private Sub frmImpDate_Closed(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Closed
        ' Hide the input panel opened for the date box.
        SIP.Enabled = False
    End Sub
End Class
