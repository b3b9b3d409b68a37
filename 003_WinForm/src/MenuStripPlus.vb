''' <summary>
''' Finds an item anywhere in the menu tree of this strip by name, by displayed text, or by a dotted
''' zero-based position path. Each public lookup hands the strip to a private overload that scans
''' its top-level Items. That overload recurses into a second overload, which walks the
''' DropDownItems of every ToolStripMenuItem. The walk is depth-first: an item is tested before its
''' submenu, and a whole submenu is searched before the next sibling, so the first match in that
''' order wins. When nothing matches, every level returns Nothing.
''' </summary>
Public Class MenuStripPlus

    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Restituisce un menu in base al nome
    ''' </summary>
    <ComponentModel.Description("Restituisce il menu in base al nome")>
    Public Function GetToolStripItemByName(ByVal name As String) As ToolStripItem
        ' Delegates to the overload taking the strip itself, which starts the search from the
        ' top-level items.
        Return GetToolStripItemByNameItem(Me, name)
    End Function

    ''' <summary>
    ''' Ricerca una voce di menu in base al nome
    ''' </summary>
    Private Function GetToolStripItemByNameItem(menuStrip As MenuStripPlus, ByVal name As String) As ToolStripItem
        For Each item As ToolStripItem In menuStrip.Items
            ' Both sides are upper-cased, so "FileMenu" and "FILEMENU" match. An item with the
            ' wanted name is returned before any of its children are looked at.
            If UCase(item.Name) = UCase(name) Then
                Return item
            End If
            ' Only menu items have a drop-down to descend into. Other item kinds, such as
            ' separators, are still matched on their own name above but are not searched further.
            If TypeOf item Is ToolStripMenuItem Then
                Dim subMenu As ToolStripMenuItem = CType(item, ToolStripMenuItem)
                Dim found As ToolStripItem = Me.GetToolStripItemByNameItem(subMenu, name)
                ' A Nothing result from a submenu means no match there, so the loop goes on to the
                ' next sibling instead of stopping.
                If Not found Is Nothing Then
                    Return found
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Restituisci le voce di menu partendo da un menu secondario
    ''' </summary>
    Private Function GetToolStripItemByNameItem(toolStripMenuItem As ToolStripMenuItem, ByVal itmName As String) As ToolStripItem
        ' Same test and recursion as the top-level scan, applied to one drop-down list at every
        ' depth below it.
        For Each item As ToolStripItem In toolStripMenuItem.DropDownItems
            If UCase(item.Name) = UCase(itmName) Then
                Return item
            End If
            If TypeOf item Is ToolStripMenuItem Then
                Dim subMenu As ToolStripMenuItem = CType(item, ToolStripMenuItem)
                Dim found As ToolStripItem = Me.GetToolStripItemByNameItem(subMenu, itmName)
                If Not found Is Nothing Then
                    Return found
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Restituisce un menu in base al testo
    ''' </summary>
    <ComponentModel.Description("Restituisce il menu in base al testo")>
    Public Function GetToolStripItemByText(ByVal text As String) As ToolStripItem
        Return GetToolStripItemByTextItem(Me, text)
    End Function

    ''' <summary>
    ''' Ricerca una voce di menu in base al testo della stessa
    ''' </summary>
    Private Function GetToolStripItemByTextItem(menuStrip As MenuStripPlus, ByVal text As String) As ToolStripItem
        For Each item As ToolStripItem In menuStrip.Items
            ' Text is compared case-insensitively just like names. When several items share a
            ' text, the first in depth-first order is returned.
            If UCase(item.Text) = UCase(text) Then
                Return item
            End If
            If TypeOf item Is ToolStripMenuItem Then
                Dim subMenu As ToolStripMenuItem = CType(item, ToolStripMenuItem)
                Dim found As ToolStripItem = Me.GetToolStripItemByTextItem(subMenu, text)
                If Not found Is Nothing Then
                    Return found
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Ricerca una voce di menu in base al testo partendo da un menu secondario
    ''' </summary>
    Private Function GetToolStripItemByTextItem(toolStripMenuItem As ToolStripMenuItem, ByVal text As String) As ToolStripItem
        For Each item As ToolStripItem In toolStripMenuItem.DropDownItems
            If UCase(item.Text) = UCase(text) Then
                Return item
            End If
            If TypeOf item Is ToolStripMenuItem Then
                Dim subMenu As ToolStripMenuItem = CType(item, ToolStripMenuItem)
                Dim found As ToolStripItem = Me.GetToolStripItemByTextItem(subMenu, text)
                If Not found Is Nothing Then
                    Return found
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Ricerca un menu in base all'indice dell'albero (x.y.z)
    ''' </summary>
    <ComponentModel.Description("Restituisce il menu in base all'indice dell'albero (es. 1.4.5)")>
    Public Function GetToolStripItemByIndex(ByVal indexString As String) As ToolStripItem
        Return GetToolStripItemByIndexItem(Me, indexString)
    End Function

    ''' <summary>
    ''' Ricerca un menu in base all'indice dell'albero (x.y.z)
    ''' </summary>
    Private Function GetToolStripItemByIndexItem(menuStrip As MenuStripPlus,
                                                 ByVal indexString As String,
                                                 Optional ByRef idx As String = "") As ToolStripItem

        ' Starts at -1 so the first increment gives position 0, making positions zero-based.
        Dim iIndex As Integer = -1
        For Each item As ToolStripItem In menuStrip.Items
            iIndex += 1
            ' Builds this item's path by appending its position to the parent's path. Str puts a
            ' leading space before non-negative numbers, hence Trim. With idx "1" and iIndex 2 the
            ' path is "1.2".
            Dim pathNavigate As String = idx & IIf(idx = "", "", ".") & Trim(Str(iIndex))
            ' The match is an exact string comparison, so "01" or "1.02" never matches. For "1.0"
            ' the search checks "0" and any "0.x" paths under it, then checks "1" and finds "1.0"
            ' among its children.
            If pathNavigate = UCase(indexString) Then
                Return item
            End If
            If TypeOf item Is ToolStripMenuItem Then
                Dim subMenu As ToolStripMenuItem = CType(item, ToolStripMenuItem)
                ' The current path is passed down as the prefix for the children's positions.
                Dim found As ToolStripItem = Me.GetToolStripItemByIndexItem(subMenu, indexString, pathNavigate)
                If Not found Is Nothing Then
                    Return found
                End If
            End If
        Next

        Return Nothing
    End Function

    ''' <summary>
    ''' Ricerca un menu in base all'indice dell'albero (x.y.z)
    ''' </summary>
    Private Function GetToolStripItemByIndexItem(toolStripMenuItem As ToolStripMenuItem,
                                                 ByVal indexString As String,
                                                 Optional ByRef idx As String = "") As ToolStripItem

        Dim iIndex As Integer = -1
        For Each item As ToolStripItem In toolStripMenuItem.DropDownItems
            iIndex += 1
            ' Same path construction as at the top level, so a child's path always has its
            ' parent's path as prefix.
            Dim pathNavigate As String = idx & IIf(idx = "", "", ".") & Trim(Str(iIndex))
            If pathNavigate = UCase(indexString) Then
                Return item
            End If
            If TypeOf item Is ToolStripMenuItem Then
                Dim subMenu As ToolStripMenuItem = CType(item, ToolStripMenuItem)
                Dim found As ToolStripItem = Me.GetToolStripItemByIndexItem(subMenu, indexString, pathNavigate)
                If Not found Is Nothing Then
                    Return found
                End If
            End If
        Next

        ' Reached when no item under this submenu matches the path, telling the caller to keep
        ' scanning.
        Return Nothing
    End Function

End Class
