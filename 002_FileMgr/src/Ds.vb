' Adds to the Ds dataset's dtConfigDataTable a ColumnChanging handler that picks out changes to
' the colFtpDefFilePath column, with an empty branch.
Partial Public Class Ds

    Partial Class dtConfigDataTable

        ''' <summary>
        ''' ADO.NET raises ColumnChanging before a proposed value is stored in the row.
        ''' </summary>
        Private Sub dtConfigDataTable_ColumnChanging(ByVal sender As System.Object, ByVal e As System.Data.DataColumnChangeEventArgs) Handles Me.ColumnChanging
            ' The match is by column name, so it holds only for colFtpDefFilePath.
            If (e.Column.ColumnName = Me.colFtpDefFilePathColumn.ColumnName) Then
            End If
        End Sub

    End Class

End Class
