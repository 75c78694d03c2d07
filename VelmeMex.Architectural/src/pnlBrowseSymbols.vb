Imports VelmeMex.Architectural.Elements

''' <summary>
''' Browses the symbol drawings (*.dwg) of a folder and its subfolders: the folders in a tree, the
''' symbols of the chosen folder in a list. Choosing a symbol raises SymbolSelected and sets
''' SelectedSymbol. The panel opens on the folder of the last symbol chosen, or on the program's
''' Symbols folder.
''' </summary>
Public Class pnlBrowseSymbols
    Inherits UserControl

    ''' <summary>
    ''' What the panel is used for: choosing a symbol file.
    ''' </summary>
    Public Enum ViewType
        SelectFile = 0
    End Enum

    Public Event SymbolSelected As EventHandler(Of SymbolInfo)

    Private ReadOnly _ViewType As ViewType
    Private ReadOnly _Folders As New TreeView With {.Dock = DockStyle.Left, .Width = 200, .HideSelection = False, .Name = "FoldersTree"}
    Private ReadOnly _Symbols As New ListBox With {.Dock = DockStyle.Fill, .Name = "SymbolsList"}
    Private _SelectedSymbol As SymbolInfo

    Public Sub New(viewType As ViewType, lastSelectedSymbolFile As String)
        _ViewType = viewType
        Controls.Add(_Symbols)
        Controls.Add(_Folders)
        AddHandler _Folders.AfterSelect, AddressOf Folders_AfterSelect
        AddHandler _Symbols.SelectedIndexChanged, AddressOf Symbols_SelectedIndexChanged

        Dim root As System.IO.DirectoryInfo = Nothing
        Dim selectName As String = ""
        If Not String.IsNullOrWhiteSpace(lastSelectedSymbolFile) AndAlso System.IO.File.Exists(lastSelectedSymbolFile) Then
            Dim f As New System.IO.FileInfo(lastSelectedSymbolFile)
            root = f.Directory
            selectName = f.Name
        ElseIf Global.VelmeMex.Applications.Application.Current IsNot Nothing Then
            root = New System.IO.DirectoryInfo(Global.VelmeMex.Applications.Application.Current.Folders.StartupPath("Symbols"))
        End If
        If root IsNot Nothing AndAlso root.Exists Then LoadFolder(root, selectName)
    End Sub

    ''' <summary>
    ''' The symbol chosen last; Nothing while none is.
    ''' </summary>
    Public ReadOnly Property SelectedSymbol As SymbolInfo
        Get
            Return _SelectedSymbol
        End Get
    End Property

    ''' <summary>
    ''' Shows the folder and its subfolders, with the symbols of the folder; the symbol of that file
    ''' name (when given and there) is chosen.
    ''' </summary>
    Public Sub LoadFolder(folder As System.IO.DirectoryInfo, selectFileName As String)
        _Folders.Nodes.Clear()
        If folder Is Nothing OrElse Not folder.Exists Then Return
        Dim node = GetFolderNode(folder)
        _Folders.Nodes.Add(node)
        node.Expand()
        _Folders.SelectedNode = node
        If Not String.IsNullOrEmpty(selectFileName) Then
            For Each item As SymbolItem In _Symbols.Items
                If String.Equals(item.Symbol.FileInfo.Name, selectFileName, StringComparison.OrdinalIgnoreCase) Then
                    _Symbols.SelectedItem = item
                    Exit For
                End If
            Next
        End If
    End Sub

    Private Function GetFolderNode(folder As System.IO.DirectoryInfo) As TreeNode
        Dim node As New TreeNode(folder.Name) With {.Tag = folder}
        For Each d In folder.GetDirectories().OrderBy(Function(x) x.Name)
            node.Nodes.Add(GetFolderNode(d))
        Next
        Return node
    End Function

    Private Sub Folders_AfterSelect(sender As Object, e As TreeViewEventArgs)
        _Symbols.BeginUpdate()
        _Symbols.Items.Clear()
        Dim folder = TryCast(e.Node.Tag, System.IO.DirectoryInfo)
        If folder IsNot Nothing AndAlso folder.Exists Then
            For Each f In folder.GetFiles("*.dwg").OrderBy(Function(x) x.Name)
                _Symbols.Items.Add(New SymbolItem(New SymbolInfo(f)))
            Next
        End If
        _Symbols.EndUpdate()
    End Sub

    Private Sub Symbols_SelectedIndexChanged(sender As Object, e As EventArgs)
        Dim item = TryCast(_Symbols.SelectedItem, SymbolItem)
        If item Is Nothing Then Return
        _SelectedSymbol = item.Symbol
        RaiseEvent SymbolSelected(Me, item.Symbol)
    End Sub

    ''' <summary>
    ''' A symbol as the list shows it: by its name.
    ''' </summary>
    Private Class SymbolItem
        Public ReadOnly Symbol As SymbolInfo
        Public Sub New(symbol As SymbolInfo)
            Me.Symbol = symbol
        End Sub
        Public Overrides Function ToString() As String
            Return Symbol.Name
        End Function
    End Class
End Class
