' Stand-in for the OLE DB data-link dialog (MSDASC.DataLinks) and for ADO's Connection
' (ADODB.Connection): a plain dialog in which the user types or edits the connection string.
Namespace ADODB

    Public Class Connection
        Public Property ConnectionString As String = ""
    End Class

End Namespace

Namespace MSDASC

    Public Class DataLinks
        ''' <summary>Asks for a new connection string: a Connection, or Nothing when cancelled.</summary>
        Public Function PromptNew() As Object
            Dim text As String = Prompt("")
            If text Is Nothing Then Return Nothing
            Return New ADODB.Connection With {.ConnectionString = text}
        End Function

        ''' <summary>Edits the connection's string; False, and the connection unchanged, when cancelled.</summary>
        Public Function PromptEdit(ByRef connection As Object) As Boolean
            Dim text As String = Prompt(CType(connection, ADODB.Connection).ConnectionString)
            If text Is Nothing Then Return False
            CType(connection, ADODB.Connection).ConnectionString = text
            Return True
        End Function

        ''' <summary>The text that the user confirmed, or Nothing when cancelled.</summary>
        Private Function Prompt(ByVal connectionString As String) As String
            Using dialog As New DataLinkDialog
                dialog.txtConnectionString.Text = connectionString
                If dialog.ShowDialog() <> DialogResult.OK Then Return Nothing
                Return dialog.txtConnectionString.Text
            End Using
        End Function
    End Class

    Public Class DataLinkDialog
        Inherits Form

        Friend ReadOnly txtConnectionString As New TextBox With {.Name = "txtConnectionString", .Location = New Drawing.Point(12, 32), .Width = 460}
        Friend ReadOnly cmdOk As New Button With {.Name = "cmdOk", .Text = "OK", .DialogResult = DialogResult.OK, .Location = New Drawing.Point(316, 66)}
        Friend ReadOnly cmdCancel As New Button With {.Name = "cmdCancel", .Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Drawing.Point(397, 66)}

        Public Sub New()
            Text = "Data Link Properties"
            FormBorderStyle = FormBorderStyle.FixedDialog
            StartPosition = FormStartPosition.CenterScreen
            MaximizeBox = False
            MinimizeBox = False
            ClientSize = New Drawing.Size(484, 101)
            Controls.Add(New Label With {.Text = "Connection string:", .Location = New Drawing.Point(12, 12), .AutoSize = True})
            Controls.Add(txtConnectionString)
            Controls.Add(cmdOk)
            Controls.Add(cmdCancel)
            AcceptButton = cmdOk
            CancelButton = cmdCancel
        End Sub
    End Class

End Namespace
