Imports VelmeMex.Applications
Imports VelmeMex.WindowsForms

Namespace Libraries.UI
    ''' <summary>
    ''' Base of the library tabs that show one of the program's libraries (cables, tripping
    ''' characteristics, electrical symbols) as a tree of its sections and items, with the data of
    ''' the selected item in a property grid. The built-in libraries are read-only here.
    ''' </summary>
    Public MustInherit Class pnlLibraryBrowser
        Inherits System.Windows.Forms.UserControl
        Implements VelmeMex.WindowsForms.ILocalizable
        Implements IHasHelp

        Friend WithEvents MyTree As New System.Windows.Forms.TreeView With {.Dock = DockStyle.Fill, .HideSelection = False}
        Friend ReadOnly Grid As New PropertyGrid With {.Dock = DockStyle.Fill, .ToolbarVisible = False, .HelpVisible = True, .PropertySort = PropertySort.Alphabetical}
        Friend ReadOnly Split As New SplitContainer With {.Dock = DockStyle.Fill, .SplitterDistance = 300}

        Protected Sub New(name As String)
            Me.Name = name
            Split.Panel1.Controls.Add(MyTree)
            Split.Panel2.Controls.Add(Grid)
            Controls.Add(Split)
            VelmeMex.WindowsForms.Fonts.SetFont(Me, True)
        End Sub

        ''' <summary>Fills the tree from the library; each node's Tag is the item it shows.</summary>
        Protected MustOverride Sub FillTree(nodes As TreeNodeCollection)

        Public MustOverride ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic

        ''' <summary>Builds the tree again and selects the first item.</summary>
        Public Sub UpdateControls()
            MyTree.BeginUpdate()
            MyTree.Nodes.Clear()
            Try
                FillTree(MyTree.Nodes)
            Catch ex As Exception
                ' A library file that is missing or unreadable leaves the tab empty with the reason.
                MyTree.Nodes.Add(New TreeNode(ex.Message))
            End Try
            MyTree.EndUpdate()
            If MyTree.Nodes.Count > 0 Then MyTree.SelectedNode = MyTree.Nodes(0)
        End Sub

        Protected Overrides Sub OnLoad(e As EventArgs)
            MyBase.OnLoad(e)
            UpdateControls()
        End Sub

        Private Sub MyTree_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles MyTree.AfterSelect
            ' An item with a strings file (langres\ObjectInfo) shows the properties the file names, by those names,
            ' another its browsable properties; the library's data is read-only here.
            If e.Node?.Tag Is Nothing Then Grid.SelectedObject = Nothing : Return
            Dim strings = Electrical.UI.pnlSettingsView.PropertySubset.ObjectInfo(e.Node.Tag)
            Dim names = If(strings Is Nothing OrElse strings.Count = 0, TypeDescriptor.GetProperties(e.Node.Tag).Cast(Of PropertyDescriptor).Where(Function(p) p.IsBrowsable).Select(Function(p) p.Name),
                           strings.Keys.Where(Function(k) k.StartsWith("Name_")).Select(Function(k) k.Substring(5)))
            Grid.SelectedObject = New Electrical.UI.pnlSettingsView.PropertySubset(e.Node.Tag, names.ToArray, True)
        End Sub

        Public ReadOnly Property ResxFiles As List(Of String) Implements VelmeMex.WindowsForms.ILocalizable.ResxFiles
            Get
                Return Localization.ResourceFiles.GetResxFiles($"Electrical\{Me.Name}")
            End Get
        End Property

        Public Sub Localize(Language As String) Implements VelmeMex.WindowsForms.ILocalizable.Localize
            UpdateControls()
        End Sub

        ''' <summary>A tree node showing text, holding item.</summary>
        Protected Shared Function Node(text As String, item As Object) As TreeNode
            Return New TreeNode(If(text, "")) With {.Tag = item}
        End Function
    End Class

    ''' <summary>
    ''' The cables library: the rated voltages with their cable types, and under each type its
    ''' cables by number of cores and cross section. The voltages listed can be limited to low or
    ''' medium voltage by the node types given (none of those shows all).
    ''' </summary>
    Public Class pnlLibCables
        Inherits pnlLibraryBrowser

        Private ReadOnly _Voltages As List(Of NodeTypeID)

        Public Sub New(voltages As IEnumerable(Of NodeTypeID))
            MyBase.New("pnlLibCables")
            _Voltages = If(voltages, {}).ToList
        End Sub

        Public Sub New()
            Me.New(Nothing)
        End Sub

        Public Overrides ReadOnly Property HelpTopic As String
            Get
                Return "libraries/cables"
            End Get
        End Property

        Private Function Shows(rv As CableRatedVoltage) As Boolean
            Dim low = _Voltages.Contains(NodeTypeID.LowVoltage), medium = _Voltages.Contains(NodeTypeID.MediumVoltage)
            If Not low AndAlso Not medium Then Return True
            Return (low AndAlso rv.ID <= 3) OrElse (medium AndAlso rv.V2 > 1.0#)
        End Function

        Protected Overrides Sub FillTree(nodes As TreeNodeCollection)
            For Each rv As CableRatedVoltage In Cables.SharedLib.CableRatedVoltages
                If Not Shows(rv) Then Continue For
                Dim rvNode = Node(rv.Caption, rv)
                For Each ct As CableType In rv.CableTypes
                    Dim ctNode = Node(ct.ToString, ct)
                    For Each c As Cable In ct.GetAllCoreCables
                        ctNode.Nodes.Add(Node(c.ToString, c))
                    Next
                    rvNode.Nodes.Add(ctNode)
                Next
                nodes.Add(rvNode)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The tripping characteristics library: the characteristics groups (MCB curves, MCCBs, fuses,
    ''' relays) with their devices, whose curves the tripping-curve and selectivity views draw.
    ''' </summary>
    Public Class pnlLibCharacteristics
        Inherits pnlLibraryBrowser

        Public Sub New()
            MyBase.New("pnlLibCharacteristics")
        End Sub

        Public Overrides ReadOnly Property HelpTopic As String
            Get
                Return "libraries/characteristics"
            End Get
        End Property

        Protected Overrides Sub FillTree(nodes As TreeNodeCollection)
            For Each g As CharacteristicsGroup In Characteristics.SharedLib.Groups
                Dim gNode = Node(g.Name, g)
                For Each d As CharacteristicDevice In g.Devices
                    gNode.Nodes.Add(Node(d.Name, d))
                Next
                nodes.Add(gNode)
            Next
        End Sub
    End Class

    ''' <summary>
    ''' The electrical symbols library: the symbol categories with their groups and symbols, which
    ''' the floor-plan symbol tools place.
    ''' </summary>
    Public Class pnlLibElectricalSymbols
        Inherits pnlLibraryBrowser

        Public Sub New()
            MyBase.New("pnlLibElectricalSymbols")
        End Sub

        Public Overrides ReadOnly Property HelpTopic As String
            Get
                Return "libraries/electrical-symbols"
            End Get
        End Property

        Protected Overrides Sub FillTree(nodes As TreeNodeCollection)
            Dim library As Symbols = Symbols.SharedLib
            For Each cat In library.SymbolCategories
                Dim catNode = Node(cat.ToString, cat)
                For Each g As SymbolGroup In library.SymbolGroups.Where(Function(x) x.Category IsNot Nothing AndAlso x.Category.Equals(cat))
                    Dim gNode = Node(g.Name, g)
                    For Each s As Symbol In g.Symbols
                        gNode.Nodes.Add(Node(s.ToString, s))
                    Next
                    catNode.Nodes.Add(gNode)
                Next
                nodes.Add(catNode)
            Next
        End Sub
    End Class
End Namespace
