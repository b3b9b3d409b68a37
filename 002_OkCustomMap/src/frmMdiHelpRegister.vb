Option Explicit On
Option Strict On

Imports WinForm

''' <summary>
''' Collects a registration code and password and lets the user accept them when they match, then
''' saves them to the preferences file. When either text box loses focus, the password is decrypted
''' with Rijndael using the application's pass phrase and init vector, and the result is compared to
''' the code. That outcome is kept in softwareIsRegistered and enables or disables Accept. Accept
''' copies both values into gPreferences, saves it and closes the form. Every handler reports an
''' exception through App.FatalError and then ends the process.
''' </summary>
Friend Class frmMdiHelpRegister

    '-------------------------------------------------------------------------------
    'Private fields
    '-------------------------------------------------------------------------------
    Private softwareIsRegistered As Boolean

    '-------------------------------------------------------------------------
    'Constructor
    '-------------------------------------------------------------------------
    Sub New()
        MyBase.New
        InitializeComponent()

    End Sub

    Private Sub frmMdiHelpRegister_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Try

        Catch ex As Exception

            Dim msgError As New ErrorMessage(ex)

            ' End stops the whole application right after the error is reported, so no later form
            ' events run.
            App.FatalError(msgError)
            End
        End Try
    End Sub

    Private Sub frmMdiHelpRegister_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles MyBase.Closing
        Try

        Catch ex As Exception

            Dim msgError As New ErrorMessage(ex)
            App.FatalError(msgError)
            End
        End Try
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Try
            Me.Close()

        Catch ex As Exception
            Dim msgError As New ErrorMessage(ex)
            App.FatalError(msgError)
            End
        End Try
    End Sub

    Private Sub cmdAccept_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdAccept.Click
        Try
            ' Saving runs before Close, and a failure inside AcceptData ends the process itself,
            ' so the form never closes without a save attempt.
            AcceptData()
            Me.Close()
        Catch ex As Exception
            Dim msgError As New ErrorMessage(ex)
            App.FatalError(msgError)
            End
        End Try
    End Sub

    Public Sub AcceptData()
        Try
            gPreferences.registration.code = txtRegistrationCode.Text
            gPreferences.registration.password = txtRegistrationPassword.Text

            ' The whole gPreferences object is written to a defs subfolder of the current user's
            ' application data folder, not just the registration fields.
            SavePreferences(gPreferences, My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & "\defs\Preferences.xml")

        Catch ex As Exception
            Dim msgError As New ErrorMessage(ex)
            App.FatalError(msgError)
            End
        End Try
    End Sub

    Private Sub txtRegistrationCode_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegistrationCode.Leave
        Try
            Dim enc As New Rijndael(App.cPassPhrase, App.cInitVector)
            Try
                ' A password that is not valid ciphertext for this key makes Decrypt throw, and
                ' the inner catch treats that as unregistered instead of fatal. For example, code
                ' "A1" passes only if the password decrypts to exactly "A1".
                softwareIsRegistered = enc.Decrypt(txtRegistrationPassword.Text) = txtRegistrationCode.Text
            Catch ex As Exception
                softwareIsRegistered = False
            End Try
            cmdAccept.Enabled = softwareIsRegistered
        Catch ex As Exception
            Dim msgError As New ErrorMessage(ex)
            App.FatalError(msgError)
            End
        End Try
    End Sub

    Private Sub txtRegistrationPassword_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtRegistrationPassword.Leave
        Try
            Dim enc As New Rijndael(App.cPassPhrase, App.cInitVector)
            Try
                ' This repeats the check from the code box, so the result stays current whichever
                ' field the user leaves last.
                softwareIsRegistered = enc.Decrypt(txtRegistrationPassword.Text) = txtRegistrationCode.Text
            Catch ex As Exception
                softwareIsRegistered = False
            End Try
            cmdAccept.Enabled = softwareIsRegistered
        Catch ex As Exception
            Dim msgError As New ErrorMessage(ex)
            App.FatalError(msgError)
            End
        End Try
    End Sub

End Class
