' Extends a tool strip so its buttons can be found by tag or name, and so the user's choice of
' shown buttons, their order and the separators between them can be saved to XML, restored, or
' edited in a customization dialog. A ToolStripSettings instance holds an ordered list of name and
' visibility pairs, in which separators share one placeholder name. Restoring from file and
' applying the dialog follow the same steps. They hide every button, remove every separator, then
' walk the desired order. For each shown entry they move the matching button to the end of Items
' or append a new separator, so the final order follows the list.
Imports System.IO
Imports System.Xml.Serialization

Public Class ToolStripPlus

    Private toolStripSetting As New ToolStripSettings
    ''' <summary>
    ''' Placeholder written in place of a separator's own name, because separators are recreated on
    ''' each rebuild and their names do not survive.
    ''' </summary>
    Private lSeparatorName As String = "ToolStripSeparator"
#Region "Metodi"

    <System.ComponentModel.Description("Restituisce il pulsante in funzione del tag")> _
    Public Function GetToolStripItemByTag(ByVal tag As String) As ToolStripItem
        ' Searches only the top-level Items and returns the first item whose tag text equals the
        ' argument, or Nothing when none matches or no item has a tag.
        For Each lTool As ToolStripItem In Me.Items
            If lTool.Tag IsNot Nothing Then
                If lTool.Tag.ToString = tag Then
                    Return lTool
                End If
            End If
        Next
        Return Nothing
    End Function

    <System.ComponentModel.Description("Restituisce il pulsante in funzione del nome")> _
    Public Function GetToolStripItemByName(ByVal name As String) As ToolStripItem
        ' Returns the first top-level item with exactly this name, or Nothing when no item
        ' matches.
        For Each lTool As ToolStripItem In Me.Items
            If lTool.Name IsNot Nothing Then
                If lTool.Name.ToString = name Then
                    Return lTool
                End If
            End If
        Next
        Return Nothing
    End Function

    ''' <summary>
    ''' The file name uses only this control's name and the optional key, e.g. name tsMain and key
    ''' admin give tsMain_admin.xml in the local user data folder. Returns False and leaves the bar
    ''' unchanged when no file exists.
    ''' </summary>
    <ComponentModel.Description("Ripristina il layout del ToolStrip")> _
    Public Function LoadLayout(Optional ByVal key As String = "") As Boolean
        'Imposto il nome del file
        Dim fileName As String = Application.LocalUserAppDataPath & "\" & _
                                 Me.Name & _
                                 IIf(key = "", "", "_" & key).ToString & ".xml"

        'Controllo se il file esiste
        If toolStripSetting.LoadToolStripSettings(fileName) Then
            ' Layout is suspended so the many removals and re-adds below cause one relayout at
            ' ResumeLayout.
            Me.SuspendLayout()

            'Prelevo tutti gli oggetti del toolStrip
            Dim lItemList As New List(Of ToolStripItem)
            ' Snapshot of the real buttons, used later to match saved names, since separators are
            ' discarded and recreated.
            For Each lItem As ToolStripItem In Me.Items
                If Not TypeOf lItem Is ToolStripSeparator Then
                    lItemList.Add(lItem)
                End If
            Next

            Dim lItemList2 As New List(Of ToolStripItem)
            ' A full copy is enumerated because removing separators from Items while iterating
            ' Items itself would invalidate the enumeration.
            For Each lItem2 As ToolStripItem In Me.Items
                lItemList2.Add(lItem2)
            Next

            For Each lToolToRemove As ToolStripItem In lItemList2
                If TypeOf lToolToRemove Is ToolStripSeparator Then
                    Me.Items.Remove(lToolToRemove)
                Else
                    lToolToRemove.Visible = False
                End If
            Next
            ' Example: bar [A, sep, B, C] and saved [B shown, sep shown, A shown, C hidden]. After
            ' hiding, the bar is [A, B, C]. B moves to the end, giving [A, C, B], then a separator
            ' is appended, then A moves to the end, giving [C, B, sep, A], so the visible order is
            ' B, separator, A. Entries saved as hidden are skipped, so C stays hidden, and buttons
            ' missing from the file also stay hidden.
            For lCount As Integer = 0 To toolStripSetting.ToolStripItemSettings.Count - 1
                If toolStripSetting.ToolStripItemSettings(lCount).ToolStripItemVisible Then
                    If toolStripSetting.ToolStripItemSettings(lCount).ToolStripItemName = lSeparatorName Then
                        Dim sep As New ToolStripSeparator
                        ' A random suffix gives each recreated separator a distinct name.
                        sep.Name = lSeparatorName & (New Random).Next.ToString
                        Items.Add(sep)
                    Else
                        'cerco il tool e lo aggiungo alla barra
                        For Each lTool As ToolStripItem In lItemList
                            If toolStripSetting.ToolStripItemSettings(lCount).ToolStripItemName = lTool.Name Then
                                Dim lTmpTool As ToolStripItem = Items(lTool.Name)
                                lTmpTool.Visible = True
                                ' Removing and re-adding the item moves it to the end of Items,
                                ' which is how the saved order is rebuilt.
                                Items.RemoveByKey(lTool.Name)
                                Items.Add(lTmpTool)
                            End If
                        Next
                    End If
                End If
            Next

            Me.ResumeLayout()
            Return True
        Else
            Return False
        End If
    End Function

    <ComponentModel.Description("Salva il layout del ToolStrip")> _
    Public Sub SaveLayout(Optional ByVal key As String = "")
        'Imposto il nome del file
        Dim fileName As String = Application.LocalUserAppDataPath & "\" & _
                                 Me.Name & _
                                 IIf(key = "", "", "_" & key).ToString & ".xml"
        ' The list is rebuilt from scratch so it mirrors the current order of Items exactly.
        toolStripSetting.Clear()
        For Each lTool As ToolStripItem In Me.Items
            If TypeOf lTool Is ToolStripSeparator Then
                ' IsOnOverflow is ORed in so items sitting in the overflow area are still recorded
                ' as shown; separators are saved under the placeholder name.
                toolStripSetting.Add(lSeparatorName, lTool.Visible Or lTool.IsOnOverflow)
            Else
                toolStripSetting.Add(lTool.Name, lTool.Visible Or lTool.IsOnOverflow)
            End If
        Next
        toolStripSetting.SaveToolStripSettings(fileName)
    End Sub


    ''' <summary>
    ''' Fills the dialog's current list with shown items, including separators, in bar order, and
    ''' its available list with hidden buttons. Hidden separators are dropped. Each list entry's
    ''' Name is the button name, which is the key used to map choices back onto the bar. Returns the
    ''' dialog's result.
    ''' </summary>
    <ComponentModel.Description("Consente all'utente di personalizzare la toolbar")> _
    Public Function UserCustomize() As System.Windows.Forms.DialogResult
        Dim lFrmToolStrip As New frmToolStripCustomize
        'carico la lista degli items al momento disponibili
        For Each lTool As ToolStripItem In Me.Items
            'aggiungo il tool alla lista dei visibili o disponibili in funzione della visibilita' o meno
            If lTool.Visible Or lTool.IsOnOverflow Then
                If TypeOf lTool Is ToolStripSeparator Then
                    Dim lToolTmp2 As New ListViewItem
                    lToolTmp2.Name = lSeparatorName
                    lFrmToolStrip.lstCurrentItems.Items.Add(lToolTmp2)
                Else
                    Dim lToolTmp As New ListViewItem
                    ' The label falls back from Text (with ampersand mnemonic markers removed) to
                    ' ToolTipText, then Tag, then Name.
                    If lTool.Text <> "" Then
                        lToolTmp.Text = lTool.Text.Replace("&", "")
                    ElseIf lTool.ToolTipText <> "" Then
                        lToolTmp.Text = lTool.ToolTipText
                    ElseIf Not IsNothing(lTool.Tag) Then
                        lToolTmp.Text = lTool.Tag.ToString
                    Else
                        lToolTmp.Text = lTool.Name
                    End If
                    lToolTmp.Name = lTool.Name
                    If Not lTool.Image Is Nothing Then
                        ' Images are keyed by button name so the list entry can reference its icon
                        ' through ImageKey.
                        lFrmToolStrip.ImageList1.Images.Add(lTool.Name, _
                                                            lTool.Image)
                        lToolTmp.ImageKey = lTool.Name
                    End If
                    lFrmToolStrip.lstCurrentItems.Items.Add(lToolTmp)
                End If

            Else
                If Not TypeOf lTool Is ToolStripSeparator Then
                    Dim lToolTmp As New ListViewItem
                    If lTool.Text <> "" Then
                        lToolTmp.Text = lTool.Text.Replace("&", "")
                    ElseIf lTool.ToolTipText <> "" Then
                        lToolTmp.Text = lTool.ToolTipText
                    ElseIf Not IsNothing(lTool.Tag) Then
                        lToolTmp.Text = lTool.Tag.ToString
                    Else
                        lToolTmp.Text = lTool.Name
                    End If
                    lToolTmp.Name = lTool.Name
                    If Not lTool.Image Is Nothing Then
                        lFrmToolStrip.ImageList1.Images.Add(lTool.Name, _
                                                            lTool.Image)
                        lToolTmp.ImageKey = lTool.Name
                    End If
                    lFrmToolStrip.lstAvailableItems.Items.Add(lToolTmp)
                End If
            End If
        Next
        Dim lDialogResult As DialogResult = lFrmToolStrip.ShowDialog
        ' On OK the bar is rebuilt with the same hide, remove and re-add steps as LoadLayout,
        ' taking its order from the dialog's current list. On Cancel the bar is left unchanged.
        If lDialogResult = Windows.Forms.DialogResult.OK Then
            Me.SuspendLayout()

            Dim lItemList As New List(Of ToolStripItem)
            For Each lItem As ToolStripItem In Me.Items
                If Not TypeOf lItem Is ToolStripSeparator Then
                    lItemList.Add(lItem)
                End If
            Next

            Dim lItemList2 As New List(Of ToolStripItem)
            For Each lItem2 As ToolStripItem In Me.Items
                lItemList2.Add(lItem2)
            Next


            For Each lToolToRemove As ToolStripItem In lItemList2
                If TypeOf lToolToRemove Is ToolStripSeparator Then
                    Me.Items.Remove(lToolToRemove)
                Else
                    lToolToRemove.Visible = False
                End If
            Next

            For Each lTmpToolListViewItem As ListViewItem In lFrmToolStrip.lstCurrentItems.Items
                If lTmpToolListViewItem.Name = lSeparatorName Then
                    Dim sep As New ToolStripSeparator
                    sep.Name = lSeparatorName & (New Random).Next.ToString
                    Items.Add(sep)
                Else
                    'cerco il tool e lo aggiungo alla barra
                    For Each lTool As ToolStripItem In lItemList
                        If lTmpToolListViewItem.Name = lTool.Name Then
                            Dim lTmpTool As ToolStripItem = Items(lTool.Name)
                            lTmpTool.Visible = True
                            Items.RemoveByKey(lTool.Name)
                            Items.Add(lTmpTool)
                        End If
                    Next
                End If
            Next
            Me.ResumeLayout()
        ElseIf lDialogResult = Windows.Forms.DialogResult.Cancel Then
        End If
        ' ShowDialog does not dispose a modal form on close, so it is disposed here after its
        ' lists have been read.
        lFrmToolStrip.Dispose()
        Return lDialogResult
    End Function
#End Region

End Class
