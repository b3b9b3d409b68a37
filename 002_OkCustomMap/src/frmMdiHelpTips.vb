' Shows a tips-of-the-day window that steps through tips read from an XML file chosen by the
' user's language preference. The load handler fills mTips and shows the first tip, and Previous
' and Next move the shared index iTips. After each move, AbilitaPrevNext enables or disables the
' buttons so the index stays inside the collection. The startup checkbox is read from preferences
' on load and written back on closing. Exceptions in the handlers are reported through FatalError,
' and then the application ends.
Imports System.ComponentModel
Imports WinForm

Friend Class frmMdiHelpTips
#Region " Constructors "
    Public Sub New()
        MyBase.New()
        ' Index of the tip on screen; zero shows the first tip.
        iTips = 0
        ' Chiamata richiesta da Progettazione Windows Form.
        InitializeComponent()
        ' Aggiungere il codice 'New' qualsiasi dopo InitializeComponent().
    End Sub


#End Region

#Region " Method "
    Private Sub frmMdiHelpTips_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        Try
            ' The path joins the user's application data folder, the definitions folder, the tips
            ' file name and the language code, then ends in ".xml".
            mTips = LoadTips(My.Computer.FileSystem.SpecialDirectories.CurrentUserApplicationData & App.cDirDefs & App.cFileTips & "." & gPreferences.general.language & ".xml")
            chkTipsOnStartup.Checked = gPreferences.general.tipsOnStartup
            AbilitaPrevNext()
            ' An empty tip collection makes this index throw, so the catch reports it and ends the
            ' program.
            If Not IsNothing(mTips.tipCollection(Me.iTips).desc) Then
                ' The counter is one-based: index 0 of 12 tips shows "1 / 12", then the tip text
                ' on the next line.
                Me.txtTip.Text = (Me.iTips + 1).ToString & " / " & mTips.tipCollection.Count.ToString & ControlChars.CrLf & mTips.tipCollection(Me.iTips).desc
            End If
        Catch excp As Exception
            Dim errMsg As New ErrorMessage(excp)
            FatalError(errMsg)
            End
        End Try
    End Sub

    Private Sub frmMdiHelpTips_Closing(ByVal sender As Object, ByVal e As CancelEventArgs) Handles Me.Closing
        Try
            ' Saved on closing, so the choice is kept however the form is closed.
            gPreferences.general.tipsOnStartup = Me.chkTipsOnStartup.Checked
        Catch excp As Exception
            Dim errMsg As New ErrorMessage(excp)
            FatalError(errMsg)
            End
        End Try
    End Sub

    Private Sub cmdClose_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdClose.Click
        Try
            Me.Close()
        Catch ex As Exception
            Dim errMsg As New ErrorMessage(ex)
            FatalError(errMsg)
            End
        End Try
    End Sub

    Private Sub cmdPrevious_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPrevious.Click
        Try
            ' No bounds check is needed here because AbilitaPrevNext disables Previous at index 0.
            Me.iTips -= 1
            Me.txtTip.Text = (Me.iTips + 1).ToString & " / " & mTips.tipCollection.Count.ToString & ControlChars.CrLf & mTips.tipCollection(Me.iTips).desc
            AbilitaPrevNext()
        Catch excp As Exception
            Dim errMsg As New ErrorMessage(excp)
            FatalError(errMsg)
            End
        End Try
    End Sub

    Private Sub cmdNext_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdNext.Click
        Try
            Me.iTips += 1
            Me.txtTip.Text = (Me.iTips + 1).ToString & " / " & mTips.tipCollection.Count.ToString & ControlChars.CrLf & mTips.tipCollection(Me.iTips).desc
            AbilitaPrevNext()
        Catch excp As Exception
            Dim errMsg As New ErrorMessage(excp)
            FatalError(errMsg)
            End
        End Try
    End Sub

    Private Sub AbilitaPrevNext()
        Try
            If Me.iTips <= 0 Then
                Me.cmdPrevious.Enabled = False
            Else
                Me.cmdPrevious.Enabled = True
            End If
            ' With 5 tips, Next is disabled at index 4; with one tip, both buttons are disabled.
            If Me.iTips >= mTips.tipCollection.Count - 1 Then
                Me.cmdNext.Enabled = False
            Else
                Me.cmdNext.Enabled = True
            End If
        Catch excp As Exception
            Dim errMsg As New ErrorMessage(excp)
            FatalError(errMsg)
            End
        End Try
    End Sub

    Private Sub Pnltop_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles pnlTop.Paint
        Try
            Using pBitmap As Drawing.Bitmap = My.Resources.Immagini.tipsoftheday
                ' Called with no color, so the bitmap's bottom-left pixel color becomes
                ' transparent.
                pBitmap.MakeTransparent()
                e.Graphics.DrawImage(pBitmap, 10, 15)
            End Using
        Catch excp As Exception
            Dim errMsg As New ErrorMessage(excp)
            FatalError(errMsg)
            End
        End Try
    End Sub
#End Region

#Region " Data "
    Private mTips As XsdTips.tips
    Private iTips As Integer
#End Region
End Class
