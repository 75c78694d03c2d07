' Builds undoable commands for the distribution panel's bus bar tree: creating bus bars and
' couplers, deleting bus bars, and adding, removing or swapping switchgear materials. Each command
' gathers UndoableChange entries (list adds and removes, or property changes carrying new and old
' values) into a Tools.ElementCommand. The command also records which node, bus bar element and
' material are active before and after, plus flags telling the panel to reload or recalculate. The
' functions return commands rather than running them, though some set properties on newly created
' objects directly. The typed Active* properties all read the tree's selected node tag and write
' through ActiveElement. The Unlink functions scan building elements and return changes that
' detach symbols and cable lines, for deletion commands to include.
Imports VelmeMex
Imports VelmeMex.Architectural
Imports VelmeMex.Electrical.Elements
Imports VelmeMex.Libraries
Imports VelmeMex.Undo
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry

Namespace UI
Partial Public Class pnlDistribution
    Inherits System.Windows.Forms.UserControl

#Region "Busbars Creation"



    ''' <summary>
    ''' Moves the given elements into a new bus bar placed in ParentBusBar at the smallest SortNo
    ''' among them, and returns Nothing for an empty list. The name suffix is the main bus bar's sub
    ''' bus bar count plus one, so with 3 existing the new bar gets " 4".
    ''' </summary>
    Public Function InsertBusBarCommand_old(ElementsToAdd As List(Of BusBarElement), ParentBusBar As BusBar) As Tools.ElementCommand
        If ElementsToAdd.Count = 0 Then Return Nothing
        Dim allChanges As New List(Of UndoableChange)

        Dim NewBar As New BusBar(ParentBusBar, Project.ElectricalSettings, False)
        NewBar.Name = $"{Me("NewBusBarName")} {ActivePinakas.MainBusbar.GetSubBusBars.Count + 1}"
        NewBar.Phases = ParentBusBar.Phases
        NewBar.SetPinakas(ParentBusBar.Pinakas)

        ' Finds the smallest SortNo, e.g. elements with 5, 2 and 7 give 2, which is passed as the
        ' position for the new bar.
        Dim firstSortNo = ElementsToAdd.Item(0).SortNo
        For Each E In ElementsToAdd
            If E.SortNo < firstSortNo Then
                firstSortNo = E.SortNo
            End If
        Next

        allChanges.Add(UndoableChange.AddToList(NewBar, ParentBusBar.BusBarElements, Nothing, "", firstSortNo))

        ' Walks backwards and inserts each element at position 0 of the new bar, so the original
        ' order survives: for A, B, C it inserts C, then B before it, then A, giving A, B, C.
        For i = ElementsToAdd.Count - 1 To 0 Step -1
            Dim El = ElementsToAdd.Item(i)
            ' Each element is removed from its own parent list, so the elements need not share a
            ' parent.
            allChanges.Add(UndoableChange.RemoveFromList(El, El.ParentBusBar.BusBarElements, Nothing, ""))
            allChanges.Add(UndoableChange.AddToList(El, NewBar.BusBarElements, Nothing, "", 0))
        Next

        Dim Command As New Tools.ElementCommand(allChanges, "UndoInsertBusBar")

        ' The panel stays the active node on both execute and undo, and the new bar becomes the
        ' active element after execution.
        Command.ActiveNodeBeforeExecution = ParentBusBar.Pinakas
        Command.ActiveNodeAfterExecution = ParentBusBar.Pinakas
        Command.ActiveBusbarElementBeforeExecution = ActiveBusBarElement
        Command.SelectedBusbarElementBeforeExecution = SelectedBusBarElements

        Command.ActiveBusbarElementAfterExecution = NewBar
        Command.ReloadBusBarElements = True

        Return Command
    End Function


    ''' <summary>
    ''' Creates a new bus bar element and returns the relevant <see cref="Tools.ElementCommand"/>
    ''' </summary>
    ''' <param name="ParentBusBar">The parent <see cref="BusBar"/></param>
    ''' <returns>Returns the relevant <see cref="Tools.ElementCommand"/></returns>
    Public Function AddBusBarCommand(IsCoupler As Boolean, ParentBusBar As BusBar, Optional ByRef newBar As BusBar = Nothing) As Tools.ElementCommand

        ' Coupler and plain bus bar take separate paths; both end with a command whose active
        ' element afterwards is the new bar, returned to the caller through newBar.
        Dim CommandText = Me("UndoAddBusBar")

        Dim allChanges As New List(Of UndoableChange)

        ' The non-coupler branch replaces this instance with a fresh one, so only the coupler
        ' branch uses this object.
        Dim bar As New BusBar(ParentBusBar, Project.ElectricalSettings, IsCoupler)
        If IsCoupler Then

            ' Handle also parentship
            If ActiveBusBarElement Is Nothing OrElse ActiveBusBarElement Is ParentBusBar.Pinakas.MainBusbar Then

                ' place it just before last coupled bar
                ParentBusBar = ParentBusBar.Pinakas.MainBusbar
                ' Descends through the chain of couplers that sit as the last item of each bus
                ' bar, so the new coupler ends up inside the deepest one. With main holding [...,
                ' K1] and K1 holding [..., K2], ParentBusBar becomes K2.
                While ParentBusBar.BusBarElements.LastItem IsNot Nothing AndAlso TypeOf ParentBusBar.BusBarElements.LastItem Is BusBar AndAlso DirectCast(ParentBusBar.BusBarElements.LastItem, BusBar).IsCoupler
                    ParentBusBar = ParentBusBar.BusBarElements.LastItem
                End While

            ElseIf TypeOf ActiveBusBarElement Is BusBar AndAlso DirectCast(ActiveBusBarElement, BusBar).IsCoupler Then

                ' Same descent as above, but starting from the ParentBusBar passed in rather than
                ' from the main bus bar.
                While ParentBusBar.BusBarElements.LastItem IsNot Nothing AndAlso TypeOf ParentBusBar.BusBarElements.LastItem Is BusBar AndAlso DirectCast(ParentBusBar.BusBarElements.LastItem, BusBar).IsCoupler
                    ParentBusBar = ParentBusBar.BusBarElements.LastItem
                End While


            Else
                ' place it below selected bar element and move all the others 

                ParentBusBar = ActiveBusBarElement.ParentBusBar
                ' Every element after the active one moves into the new coupler. With the parent
                ' holding [A, B, C, D] and B active, C and D are removed and appended to the
                ' coupler, and the coupler is appended to the parent.
                Dim index = ParentBusBar.BusBarElements.IndexOf(ActiveBusBarElement)
                For k = index + 1 To ParentBusBar.BusBarElements.Count - 1
                    allChanges.Add(UndoableChange.RemoveFromList(ParentBusBar.BusBarElements(k), ParentBusBar.BusBarElements, Nothing, "")) ' will be readed as soon as bar is ready
                    allChanges.Add(UndoableChange.AddToList(ParentBusBar.BusBarElements(k), bar.BusBarElements, Nothing, "", -1))

                Next
                allChanges.Add(UndoableChange.AddToList(bar, ParentBusBar.BusBarElements, Nothing, "", -1))

            End If


            ' ParentBusBar may have changed in the branches above, so the parent reference is set
            ' again to the final one; this is a direct assignment on the new bar, not an undoable
            ' change.
            bar.SetParentBusBarReference(ParentBusBar)

            bar.IsCoupler = True

            ' Coupler numbering counts couplers recursively under the main bus bar, so 2 existing
            ' couplers give the suffix " 3".
            bar.Name = $"{Me("NewCouplerName")} {ParentBusBar.Pinakas.MainBusbar.GetCouplersRecursive.Count + 1}"

            bar.Phases = ParentBusBar.Phases

            allChanges.Add(UndoableChange.AddToList(bar, ParentBusBar.BusBarElements, Nothing, "", -1))


        Else

            bar = New BusBar(ParentBusBar, Project.ElectricalSettings, False)
            ' Plain bus bar names count only the main bus bar's sub bus bars, whatever parent the
            ' bar is added to.
            bar.Name = $"{Me("NewBusBarName")} {ParentBusBar.Pinakas.MainBusbar.GetSubBusBars.Count + 1}"

            '  first added Busbar
            Dim insertIndex As Integer = ParentBusBar.BusBarElements.Count
            ' Bus bars normally append at the end, but if the last item is a coupler they go just
            ' before it so couplers stay last: with [C1, C2, K] the index is 3 - 1 = 2.
            Dim lastBusbar As BusBar = TryCast(ParentBusBar.BusBarElements.LastItem, BusBar)
            If lastBusbar IsNot Nothing AndAlso lastBusbar.IsCoupler Then insertIndex -= 1

            allChanges.Add(UndoableChange.AddToList(bar, ParentBusBar.BusBarElements, Nothing, "", insertIndex))

            bar.Phases = ParentBusBar.Phases

        End If

        ' Hands the created bar back through the ByRef parameter so the caller can use it after
        ' executing the command.
        newBar = bar

        Dim Command As New Tools.ElementCommand(allChanges, CommandText)

        ' Uses the possibly reassigned ParentBusBar, so for couplers the panel comes from the bar
        ' the coupler was finally placed in.
        Command.ActiveNodeBeforeExecution = ParentBusBar.Pinakas
        Command.ActiveNodeAfterExecution = ParentBusBar.Pinakas
        Command.ActiveBusbarElementBeforeExecution = ActiveBusBarElement
        Command.SelectedBusbarElementBeforeExecution = SelectedBusBarElements

        Command.ActiveBusbarElementAfterExecution = bar

        Command.ReloadBusBarElements = True
        Command.RecalculatePinakas = True

        ' Runs only after every change has been collected, so the whole list is checked at once.
        Command.RemoveDuplicateChanges()


        Return Command
    End Function

    ''' <summary>
    ''' Deletes the bus bars given
    ''' </summary>
    ''' <param name="BusBars">The bus bars</param>
    Public Function DeleteBusBarsCommand(BusBars As List(Of BusBar)) As Tools.ElementCommand

        '  Check if BusBar has BusBarElements => If yes, ask if you want to delete them
        Dim HasElements As Boolean = False
        ' A single Yes/No prompt covers all bars; it is shown only if at least one bar holds
        ' elements.
        For Each Bar In BusBars
            If Bar.BusBarElements.Count > 0 Then
                HasElements = True
                Exit For
            End If
        Next

        Dim DeleteElementsOk = False
        If HasElements Then
            ' Yes keeps the elements by moving them up into each bar's parent; No leaves them
            ' inside the bar, which is removed with them after their circuits' symbols and cables
            ' are unlinked.
            If MessageBox.Show(Me("BusbarWithCircuitsMsg"), Me("BusbarWithCircuitsTitle"), MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
                DeleteElementsOk = True
            End If
        End If

        ' Requires at least one bar; the first bar's parent becomes the active element after
        ' execution.
        Dim ParentElement As BusbarElement = BusBars(0).ParentBusBar

        Dim allChanges As New List(Of UndoableChange)
        Dim CommandText = Me("UndoDeleteBusBar")

        For Each Bar In BusBars
            '  Delete BusBar
            If Bar.IsMainBusBar Then
                Continue For
            End If

            If DeleteElementsOk Then
                ' Reverse order with every insert at the bar's own SortNo keeps the elements'
                ' order: X then Y are re-added as Y at SortNo, then X at SortNo, giving X, Y just
                ' ahead of the bar.
                For k = Bar.BusBarElements.Count - 1 To 0 Step -1
                    Dim E = Bar.BusBarElements(k)
                    allChanges.Add(UndoableChange.RemoveFromList(E, Bar.BusBarElements, Nothing, ""))
                    allChanges.Add(UndoableChange.AddToList(E, Bar.ParentBusBar.BusBarElements, Nothing, "", Bar.SortNo))
                Next
            Else
                '  Bypass BusBar Elements
                allChanges.AddRange(UnlinkSymbolCables(Bar))
            End If
            '  The last thing to do is delete BusBar => Otherwise sortnumbers would not only be wrong, but in fact numbers like this would throw an error
            allChanges.Add(UndoableChange.RemoveFromList(Bar, Bar.ParentBusBar.BusBarElements, Nothing, ""))
        Next

        Dim Command As New Tools.ElementCommand(allChanges, CommandText)
        Command.ReloadBusBarElements = True
        Command.ActiveNodeBeforeExecution = ActivePinakas
        Command.ActiveNodeAfterExecution = ActivePinakas
        Command.ActiveBusbarElementBeforeExecution = ActiveBusBarElement
        Command.SelectedBusbarElementBeforeExecution = SelectedBusBarElements
        Command.ActiveBusbarElementAfterExecution = ParentElement
        Command.SelectedBusBarElementAfterExecution = Nothing
        Command.ReloadBusBarElements = True
        Command.RecalculatePinakas = True

        Return Command
    End Function


#End Region

#Region "Generic Properties"
    ''' <summary>
    ''' Reads the tag of the tree's selected node and returns Nothing when no node is selected, the
    ''' tag is empty or it is not an Elements.Base.
    ''' </summary>
    Public Property ActiveElement As Elements.Base
        Get
            If MyTree.SelectedNode Is Nothing Then Return Nothing
            If MyTree.SelectedNode.Tag Is Nothing Then Return Nothing
            If TypeOf MyTree.SelectedNode.Tag IsNot Elements.Base Then Return Nothing
            Return DirectCast(MyTree.SelectedNode.Tag, Elements.Base)
        End Get
        Set(ByVal value As Elements.Base)
            ' Selects the node whose tag is the value; if no node carries it, the current
            ' selection is left as it was.
            Dim NewNode = WindowsForms.Treeview.GetTreeNodeByTag(value, MyTree.Nodes)
            If Not NewNode Is Nothing Then MyTree.SelectedNode = NewNode
        End Set
    End Property

    ''' <summary>
    ''' All the typed properties below delegate their setter to ActiveElement, so they differ only
    ''' in how the getter filters the selected tag.
    ''' </summary>
    Public Property ActiveSource As Elements.Source
        Get
            If MyTree.SelectedNode Is Nothing Then Return Nothing
            If MyTree.SelectedNode.Tag Is Nothing Then Return Nothing
            If TypeOf MyTree.SelectedNode.Tag IsNot Elements.Source Then Return Nothing
            Return DirectCast(MyTree.SelectedNode.Tag, Elements.Source)
        End Get
        Set(ByVal value As Elements.Source)
            ActiveElement = value
        End Set
    End Property

    Public Property ActiveNode As Elements.DistributionNode
        Get
            Return TryCast(ActiveElement, Elements.DistributionNode)
        End Get
        Set(ByVal value As Elements.DistributionNode)
            ActiveElement = value
        End Set
    End Property

    ''' <summary>
    ''' Goes through ActiveNode, so any Pinakas tag qualifies, including the DC panel under an MPPT.
    ''' </summary>
    Public Property ActivePinakas As Pinakas
        Get
            Return TryCast(ActiveNode, Pinakas)
        End Get
        Set(ByVal value As Pinakas)
            ActiveNode = value
        End Set
    End Property

    Public Property ActiveMVGenerator As Elements.MVGenerator
        Get
            Return TryCast(ActiveElement, Elements.MVGenerator)
        End Get
        Set(ByVal value As Elements.MVGenerator)
            ActiveElement = value
        End Set
    End Property

    Public Property ActiveGenerator As Elements.Generator
        Get
            Return TryCast(ActiveElement, Elements.Generator)
        End Get
        Set(ByVal value As Elements.Generator)
            ActiveElement = value
        End Set
    End Property
    Public Property ActiveUPS As Elements.UPS
        Get
            Return TryCast(ActiveElement, Elements.UPS)
        End Get
        Set(ByVal value As Elements.UPS)
            ActiveElement = value
        End Set
    End Property
    Public Property ActiveInverter As Elements.Inverter
        Get
            Return TryCast(ActiveElement, Elements.Inverter)
        End Get
        Set(ByVal value As Elements.Inverter)
            ActiveElement = value
        End Set
    End Property
    Public Property ActiveBattery As Elements.Battery
        Get
            Return TryCast(ActiveElement, Elements.Battery)
        End Get
        Set(ByVal value As Elements.Battery)
            ActiveElement = value
        End Set
    End Property
    Public Property ActiveMPPT As Elements.MPPT
        Get
            Return TryCast(ActiveElement, Elements.MPPT)
        End Get
        Set(ByVal value As Elements.MPPT)
            ActiveElement = value
        End Set
    End Property

    Public Property ActiveMPPTDCPanel As Pinakas
        Get
            '  The corresponding panel is the direct child of the MPPT
            If ActiveElement IsNot Nothing Then
                ' Exact type checks: a subclass of Pinakas, or a parent that derives from MPPT,
                ' does not count, unlike the TryCast getters.
                If ActiveElement.GetType Is GetType(Pinakas) Then
                    Dim MPTTDCPanel = DirectCast(ActiveElement, Pinakas)
                    If MPTTDCPanel.ParentNode IsNot Nothing Then
                        If MPTTDCPanel.ParentNode.GetType Is GetType(MPPT) Then
                            Return MPTTDCPanel
                        End If
                    End If
                End If
            End If
            Return Nothing
        End Get
        Set(value As Pinakas)
            ActiveElement = value
        End Set
    End Property

    Public Property ActivePVString As Elements.PVString
        Get
            Return TryCast(ActiveElement, Elements.PVString)
        End Get
        Set(ByVal value As Elements.PVString)
            ActiveElement = value
        End Set
    End Property

    Public Property ActiveTransformer As Elements.Transformer
        Get
            ' Exact type comparison, so a class derived from Transformer yields Nothing here.
            If ActiveNode Is Nothing OrElse ActiveNode.GetType IsNot GetType(Elements.Transformer) Then
                Return Nothing
            End If
            Return ActiveNode
        End Get
        Set(ByVal value As Elements.Transformer)
            ActiveNode = value
        End Set
    End Property
#End Region

#Region "Relinking Cables and Lines after delete"


    ''' <summary>
    ''' Deletes in a given circuit the panel and cable from a cable symbol
    ''' </summary>
    ''' <param name="C">The circuit</param>
    Public Function UnlinkSymbolCables(C As Circuit, Optional UnlinkPanel As Boolean = False) As List(Of UndoableChange)
        ' For every eSymbol and CableLine in the building whose Circuit is C, adds a change that
        ' sets Circuit to Nothing while keeping the old value for undo; with UnlinkPanel it clears
        ' Pinakas too.
        Dim allChanges As New List(Of UndoableChange)
        For Each A In Project.Building.Elements
            If TypeOf A Is eSymbol Then
                Dim S As eSymbol = DirectCast(A, eSymbol)
                If C.Equals(S.Circuit) Then
                    allChanges.Add(New UndoableChange(S, "Circuit", Nothing, S.Circuit))
                    If UnlinkPanel Then allChanges.Add(New UndoableChange(S, "Pinakas", Nothing, S.Pinakas))
                End If
            End If
            If TypeOf A Is CableLine Then
                Dim S As CableLine = DirectCast(A, CableLine)
                If C.Equals(S.Circuit) Then
                    allChanges.Add(New UndoableChange(S, "Circuit", Nothing, S.Circuit))
                    If UnlinkPanel Then allChanges.Add(New UndoableChange(S, "Pinakas", Nothing, S.Pinakas))
                End If
            End If
        Next
        Return allChanges
    End Function

    ''' <summary>
    ''' Matches on panel instead of circuit and always clears both Circuit and Pinakas.
    ''' </summary>
    Public Function UnlinkSymbolCables(P As Pinakas) As List(Of UndoableChange)
        Dim allChanges As New List(Of UndoableChange)
        For Each A In Project.Building.Elements
            If TypeOf A Is eSymbol Then
                Dim S As eSymbol = DirectCast(A, eSymbol)
                If P.Equals(S.Pinakas) Then
                    allChanges.Add(New UndoableChange(S, "Circuit", Nothing, S.Circuit))
                    allChanges.Add(New UndoableChange(S, "Pinakas", Nothing, S.Pinakas))
                End If
            End If
            If TypeOf A Is CableLine Then
                Dim S As CableLine = DirectCast(A, CableLine)
                If P.Equals(S.Pinakas) Then
                    allChanges.Add(New UndoableChange(S, "Circuit", Nothing, S.Circuit))
                    allChanges.Add(New UndoableChange(S, "Pinakas", Nothing, S.Pinakas))
                End If
            End If
        Next
        Return allChanges
    End Function

    Public Function UnlinkInverterSymbol(Inv As Inverter) As List(Of UndoableChange)
        Dim allChanges As New List(Of UndoableChange)
        ' Casts each item to Inverter_Symbol and clears its Inverter link when it points to Inv.
        For Each A In Project.GetBuildingInverterSymbols
            Dim S As Inverter_Symbol = DirectCast(A, Inverter_Symbol)
            If Inv.Equals(S.Inverter) Then
                allChanges.Add(New UndoableChange(S, "Inverter", Nothing, S.Inverter))
            End If
        Next
        Return allChanges
    End Function

    Public Function UnlinkBatterySymbol(bat As Battery) As List(Of UndoableChange)
        Dim allChanges As New List(Of UndoableChange)
        ' Same pattern as the inverter case: each battery symbol that points to bat gets its
        ' Battery link cleared.
        For Each A In Project.GetBuildingBatterySymbols
            Dim S As Battery_Symbol = DirectCast(A, Battery_Symbol)
            If bat.Equals(S.Battery) Then
                allChanges.Add(New UndoableChange(S, "Battery", Nothing, S.Battery))
            End If
        Next
        Return allChanges
    End Function

    Public Function UnlinkPVArraySymbol(PVE As PVString) As List(Of UndoableChange)
        Dim allChanges As New List(Of UndoableChange)
        For Each A In Project.GetBuildingPVArrays
            Dim S As PVArray_Symbol = DirectCast(A, PVArray_Symbol)
            ' Only collects removals of the matching references from each array's PVStrings list;
            ' nothing is removed during the loop, so the enumeration is not disturbed.
            For Each PV As VelmeMex.DataTypes.ObjectReference In S.PVStrings
                If PVE.Equals(DirectCast(PV.Obj, PVString)) Then
                    allChanges.Add(UndoableChange.RemoveFromList(PV, S.PVStrings))
                End If
            Next
        Next
        Return allChanges
    End Function

    ''' <summary>
    ''' Deletes in all circuits of the bus bar given the panel and cable from a cable symbol
    ''' </summary>
    ''' <param name="B">The bus bar</param>
    Public Function UnlinkSymbolCables(B As BusBar, Optional UnlinkPanel As Boolean = False) As List(Of UndoableChange)
        Dim allChanges As New List(Of UndoableChange)
        ' The bar's circuits are gathered once, and each symbol or cable line is matched against
        ' that list.
        Dim LC = B.GetCircuits
        For Each A In Project.Building.Elements
            If TypeOf A Is eSymbol Then
                Dim S As eSymbol = DirectCast(A, eSymbol)
                If LC.Contains(S.Circuit) Then
                    allChanges.Add(New UndoableChange(S, "Circuit", Nothing, S.Circuit))
                    If UnlinkPanel Then allChanges.Add(New UndoableChange(S, "Pinakas", Nothing, S.Pinakas))
                End If
            End If
            If TypeOf A Is CableLine Then
                Dim S As CableLine = DirectCast(A, CableLine)
                If LC.Contains(S.Circuit) Then
                    allChanges.Add(New UndoableChange(S, "Circuit", Nothing, S.Circuit))
                    If UnlinkPanel Then allChanges.Add(New UndoableChange(S, "Pinakas", Nothing, S.Pinakas))
                End If
            End If
        Next
        Return allChanges
    End Function


#End Region


#Region "Reading Materials"


    Public Function AddMaterialCommand(InElement As BusbarElement, NewMaterial As SwitchgearMaterial) As Tools.ElementCommand

        ' The owner is set directly before the command exists, so undoing the add does not reset
        ' it.
        NewMaterial.ItemWithMaterials = InElement

        Dim Command As New Tools.ElementCommand(UndoableChange.AddToList(NewMaterial, InElement.Materials), "", ActivePinakas, ActivePinakas, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement)
        ' The selected bus bar elements stay as they were; only the materials list reloads and the
        ' new material becomes active.
        Command.SelectedBusBarElementAfterExecution = SelectedBusBarElements
        Command.ReloadMaterials = True

        Command.ActiveMaterialBeforeExecution = ActiveMaterial
        Command.ActiveMaterialAfterExecution = NewMaterial

        Return Command
    End Function


    Public Function DeleteMaterialCommand(Material As SwitchgearMaterial) As Tools.ElementCommand

        Dim Command As New Tools.ElementCommand(UndoableChange.RemoveFromList(Material, Material.ItemWithMaterials.Materials), "", ActivePinakas, ActivePinakas, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement)
        Command.SelectedBusBarElementAfterExecution = SelectedBusBarElements
        Command.ReloadMaterials = True

        Command.ActiveMaterialBeforeExecution = ActiveMaterial
        ' The material to make active after deletion is taken from ActiveMaterial in
        ' ActiveBusBarElement.Materials, not from the Material argument. If it is first, the
        ' second becomes active, or Nothing if it was the only one; otherwise the one before it.
        ' With [M0, M1, M2] and M2 active, M1 follows.
        If ActiveBusBarElement.Materials.IndexOf(ActiveMaterial) = 0 Then
            If ActiveBusBarElement.Materials.Count > 1 Then
                Command.ActiveMaterialAfterExecution = ActiveBusBarElement.Materials.Item(1)
            Else
                Command.ActiveMaterialAfterExecution = Nothing
            End If
        Else
            Command.ActiveMaterialAfterExecution = ActiveBusBarElement.Materials.Item(ActiveBusBarElement.Materials.IndexOf(ActiveMaterial) - 1)
        End If

        Return Command
    End Function

    Public Function ReplaceLibMaterialCommand(Material As SwitchgearMaterial, NewLibMaterial As Libraries.Material) As Tools.ElementCommand

        Dim allChanges As New List(Of UndoableChange)
        Dim InElement As BusbarElement = Material.ItemWithMaterials

        '  Material
        allChanges.Add(New UndoableChange(Material, "libMaterial", NewLibMaterial, Material.LibMaterial))
        ' A manually edited detail flag is cleared only when it was set, so the new library item's
        ' details apply; undo restores the flag.
        If Material.MaterialDetailManually Then
            allChanges.Add(New UndoableChange(Material, "MaterialDetailManually", False, Material.MaterialDetailManually))
        End If

        Dim Command As New Tools.ElementCommand(allChanges, "", ActivePinakas, ActivePinakas, ActiveBusBarElement, SelectedBusBarElements, ActiveBusBarElement)
        Command.SelectedBusBarElementAfterExecution = SelectedBusBarElements
        Command.ReloadMaterials = True

        Command.ActiveMaterialBeforeExecution = ActiveMaterial
        ' The edited material stays active, since the same object remains in the list.
        Command.ActiveMaterialAfterExecution = ActiveMaterial


        Return Command
    End Function

#End Region

End Class
End Namespace
