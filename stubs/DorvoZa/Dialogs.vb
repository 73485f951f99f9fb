' Stand-in for the maker's DorvoZa.Dialogs library, which can't be had here: a plain error box.
Namespace DorvoZa
    Public Class Dialogs
        Public Shared Sub Exception(ex As System.Exception, message As String, details As String)
            Dim text As String = message & Environment.NewLine & Environment.NewLine & ex.Message
            If details <> "" Then text &= Environment.NewLine & Environment.NewLine & details
            MessageBox.Show(text, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Sub
    End Class
End Namespace
