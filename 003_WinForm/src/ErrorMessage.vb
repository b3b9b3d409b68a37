''' <summary>
''' Wraps an exception caught by the caller and shows it to the user in a message box.
''' </summary>
Public Class ErrorMessage

    Private mException As Exception

    Public Sub New(ByVal ex As Exception)
        mException = ex
    End Sub

    <ComponentModel.Description("Mostra il messaggio di errore")> _
    Public Sub ShowMessage()
        MessageBox.Show(mException.Message, Application.ProductName, MessageBoxButtons.OK, MessageBoxIcon.Error)
    End Sub

End Class
