Module basIBgeneral

    '---------------------------------------------------------------------------------------
    ' Purpose: Makes a new empty database at strPath, in place of the old file
    ' Called from: PullSQLdata
    '---------------------------------------------------------------------------------------
    Sub createDB(ByVal strPath As String)

        If System.IO.File.Exists(strPath) Then
            System.IO.File.Delete(strPath)
        End If

        Dim engine As New System.Data.SqlServerCe.SqlCeEngine("Data Source=" & strPath)
        engine.CreateDatabase()
        engine.Dispose()

    End Sub

End Module
