''' <summary>
''' Asks for the Options password. OK and Cancel close the dialog with their DialogResult; Password is what was typed.
''' </summary>
Public Class frmEnterPassword

    Public ReadOnly Property Password() As String
        Get
            Return Me.txtPassword.Text
        End Get
    End Property

End Class
