Imports System.ComponentModel
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Geometry
Imports VelmeMex.Math.Util
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories

Namespace Elements
  ''' <summary>
  ''' Pipe link in connection
  ''' </summary>
  <DebuggerDisplay("{Name}")>
  Public Class PipeLink


    ''' <summary>
    ''' Data structure, used to store connection with pipe
    ''' </summary>
    ''' <remarks></remarks>
    Public Structure PipeDist


      ''' <summary>
      ''' Connected pipe
      ''' </summary>
      Public Pipe As ConnectionPipe


      ''' <summary>
      ''' Distance between pipe connection vertex and element connection point
      ''' </summary>
      Public Distance As Double
    End Structure

    ''' <summary>
    ''' Connection element connected with pipe ont this link
    ''' </summary>
    Public Element As Element

    ''' <summary>
    ''' Connection port on connection element
    ''' </summary>
    Public PortOnElement As ConnectionPort

    ''' <summary>
    ''' Pipe accessories inserted on line from connection element
    ''' to it's pipe
    ''' </summary>
    Public Accessories As PipeAccessoryCollection = Nothing


    ''' <summary>
    ''' Pipe with which the element is connected
    ''' </summary>
    Private _pipe As ConnectionPipe


    ''' <summary>
    ''' Associate pipe link
    ''' </summary>
    Private _pair As PipeLink


    ''' <summary>
    ''' Twin pipe link
    ''' </summary>
    ''' <remarks></remarks>
    Private _twin As PipeLink


    ''' <summary>
    ''' Create new instance
    ''' </summary>
    ''' <param name="element">Related elements</param>
    ''' <param name="elementPort">Related element port</param>
    ''' <param name="accessories">Related accessories</param>
    ''' <param name="pipe">Related pipe</param>
    ''' <param name="pair">Related tween's pipe link</param>
    Public Sub New(ByVal element As Element, ByVal elementPort As ConnectionPort,
                   Optional ByVal accessories As PipeAccessoryCollection = Nothing, Optional ByVal pipe As ConnectionPipe = Nothing,
                   Optional ByVal pair As PipeLink = Nothing)
      ' The port is required because names, pairing and distance searches all read it without
      ' checks; the element may be Nothing.
      If elementPort Is Nothing Then Throw New ArgumentNullException("elementPort", "elementPort can't be null")

      Me.Element = element
      Me.PortOnElement = elementPort
      Me.Accessories = accessories
      Me._pipe = pipe

      ' Goes through the Pair property so the other link also points back to this one.
      If pair IsNot Nothing Then Me.Pair = pair
    End Sub

    ''' <summary>
    ''' Convenience property to access link's element as <see cref="Element.IPipeConnectableElement">IPipeConciectable.</see>
    ''' </summary>
    Public ReadOnly Property IPipeConnectable As IPipeConnectableElement
      Get
        ' A direct cast, so an element that does not implement IPipeConnectableElement fails here
        ' rather than returning Nothing.
        Return CType(Element, IPipeConnectableElement)
      End Get
    End Property

    ''' <summary>
    ''' Set pipe reference for this pipe lin
    ''' </summary>
    ''' <param name="pipe">Related pipe</param>
    Public Sub SetPipe(ByVal pipe As ConnectionPipe)
      _pipe = pipe
    End Sub

    ''' <summary>
    ''' Pipe with wich elemen is connected
    ''' </summary>
    Public ReadOnly Property Pipe As ConnectionPipe
      Get
        Return _pipe
      End Get
    End Property

    ''' <summary>
    ''' Convenience property: same as Element.ICountainElementsWithAccessories
    ''' </summary>
    Public ReadOnly Property IPipeConnectableWithAccessories As IPipeConnectableWithAccessories
      Get
        ' Returns Nothing for elements that cannot carry accessories, and callers use that to
        ' choose between the accessory chain and the bare port.
        Return TryCast(Element, IPipeConnectableWithAccessories)
      End Get
    End Property

    ''' <summary>
    ''' Get last (not only last in connection line) unplugged port on component
    ''' </summary>
    Public ReadOnly Property LastUnpluggedPort() As ConnectionPort
      Get
        If Accessories Is Nothing Then
          Return PortOnElement
        Else
          Return Accessories.LastUnpluggedPort
        End If
      End Get
    End Property

    ''' <summary>
    ''' Get final port (not only final in connection line) on component
    ''' </summary>
    Public ReadOnly Property FinalPort() As ConnectionPort
      Get
        ' No accessories. Last unplugged port is the same as final port. 
        ' There are accessories, but accessories line doesn't reach final (there are two or more
        ' entrances on component
        If Accessories Is Nothing Then
          Return PortOnElement
        Else
          If Accessories.FinalPort IsNot Nothing Then
            Return Accessories.FinalPort
          Else
            Return Nothing
          End If
        End If
      End Get
    End Property

    Public ReadOnly Property IsPaired() As Boolean
      Get
        Return _pair IsNot Nothing
      End Get
    End Property


    Public Enum TryPairResult
      AlreadyPaired
      CouldNotFindPair
      PairCreated
    End Enum

    ''' <summary>
    ''' Get pair for this pipe link 
    ''' </summary>
    Public Function TryPair(ByVal links As PipeLinkCollection) As TryPairResult
      If IsPaired Then
        Return TryPairResult.AlreadyPaired
      Else
        ' Links are checked in collection order, and the first one that can be paired is taken.
        Dim result = links.FirstOrDefault(Function(o) As Boolean
                                            Return CanBePairedWith(o)
                                          End Function)
        If result Is Nothing Then
          Return TryPairResult.CouldNotFindPair
        Else
          Me.Pair = result
          Return TryPairResult.PairCreated
        End If
      End If
    End Function

    Public Function CanBePairedWith(ByVal other As PipeLink) As Boolean

      ' Me = other
      If other Is Me Then Return False

      ' Pair already exists
      If IsPaired OrElse other.IsPaired Then Return False
      ' Pair can be created
      Dim portsFluid() As PipeRunningFluid = {PortOnElement.PipeFluid, other.PortOnElement.PipeFluid}
      ' True only for one heating supply and one heating return, in either order. Flow direction
      ' is not checked for heating.
      Dim hotWaterConnection As Boolean = portsFluid.Count(Function(ft) ft = PipeRunningFluid.HeatingWaterSupply) = 1 AndAlso portsFluid.Count(Function(ft) ft = PipeRunningFluid.HeatingWaterReturn) = 1
      ' True only for one domestic cold and one domestic hot port. Two ports with the same fluid
      ' never pair.
      Dim coldWaterConnection As Boolean = portsFluid.Count(Function(ft) ft = PipeRunningFluid.DomesticColdWater) = 1 AndAlso portsFluid.Count(Function(ft) ft = PipeRunningFluid.DomesticHotWater) = 1
      Dim flowDirection = PortOnElement.FlowDirection = other.PortOnElement.FlowDirection
      ' Example: a supply port and a return port pair whatever their directions. A cold port and a
      ' hot port pair only when their FlowDirection values are equal.
      Return hotWaterConnection OrElse (coldWaterConnection AndAlso flowDirection)
    End Function


    ''' <summary>
    ''' Get and set pair for this link
    ''' </summary>
    ''' <value>
    ''' Pair
    ''' </value>
    Public Property Pair() As PipeLink
      Get
        Return _pair
      End Get

      Set(ByVal value As PipeLink)
        If _pair IsNot Nothing AndAlso _pair IsNot value Then _pair._pair = Nothing
        If value IsNot Nothing Then
          If value._pair IsNot Nothing AndAlso value._pair IsNot Me Then value._pair._pair = Nothing
          ' Keeps the link two-way by also setting the back-reference on the new partner.
          value._pair = Me
        Else
          If Pair IsNot Nothing Then
            ' When the pair is cleared, the partner's back-reference is cleared too, so neither
            ' side still points at the other.
            Pair._pair = Nothing
          End If
        End If

        _pair = value
      End Set
    End Property

    ''' <summary>
    ''' Get True if this is double pipe link, false otherwise
    ''' </summary>
    Public ReadOnly Property IsDoublePipe() As Boolean
      Get
        Return Me.Pair IsNot Nothing
      End Get
    End Property

    ''' <summary>
    ''' Find pipe with which this link's element is connected 
    ''' </summary>
    Public Sub UpdatePipeReference()
      ' The search depends on the running application: heating uses the local end-point search,
      ' and every other Id uses the plumbing search.
      Select Case VelmeMex.Applications.Application.Current.Id

        'HEATING
        Case 22
          _pipe = FindConnectedPipe_Heating()

        'PLUMBING
        Case Else
          _pipe = FindConnectedPipe_Plumbing()
      End Select
    End Sub

    Private Shared Function AreEqual(ByVal a As ConnectionPipe, ByVal b As ConnectionPipe) As Boolean
      If a Is Nothing AndAlso b Is Nothing Then Return True
      If a Is Nothing AndAlso b IsNot Nothing Then Return False
      If b Is Nothing AndAlso a IsNot Nothing Then Return False

      ' Identity comparison of the underlying elements, not value equality. Two Nothing values
      ' count as equal.
      Return CType(a, Element) Is CType(b, Element)
    End Function

    ''' <summary>
    ''' Localy find closest pipe - for heating only
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindConnectedPipe_Heating() As ConnectionPipe
      ' localy find closest pipe
      ' do search only be end points on pipe
      Dim closestPipe As ConnectionPipe = Nothing
      Dim connectionPoint As Point = Nothing
      Dim minDist As Double

      For Each pipe As ConnectionPipe In IPipeConnectable.GetConnectedPipes(Nothing)
        Dim polyline = pipe.GetFinalPolyline3D(True, False)

        Dim pipeConnectionPoint As Point
        ' Only the pipe end facing this element is measured: the last vertex when the pipe runs to
        ' the element, otherwise the first.
        If pipe.ToElement Is Element Then
          pipeConnectionPoint = polyline.LastVertex
        Else
          pipeConnectionPoint = polyline.FirstVertex
        End If

        Dim dist As Double
        If IPipeConnectableWithAccessories IsNot Nothing Then
          dist = pipeConnectionPoint.Distance3D(LastUnpluggedPort.Point)
        Else
          dist = pipeConnectionPoint.Distance3D(PortOnElement.Point)
        End If


        ' The first pipe seeds minDist. After that only a strictly shorter distance replaces it,
        ' so on a tie the earlier pipe is kept.
        If closestPipe Is Nothing OrElse dist < minDist Then
          closestPipe = pipe
          minDist = dist
          connectionPoint = pipeConnectionPoint
        End If
      Next

      If closestPipe IsNot Nothing Then
        '  Proveriti da li je priljubljen  bliži par
        If IPipeConnectableWithAccessories IsNot Nothing Then
          ' The nearest pipe is given up if another link's open accessory port is closer to that
          ' pipe end. This link's own port lies exactly at minDist, and the strict comparison
          ' keeps it from rejecting itself.
          For Each link In IPipeConnectable.PipeLinks
            If link.Accessories Is Nothing Then Continue For
            Dim linkPort = link.Accessories.LastUnpluggedPort

            Dim dist_tocka As Double = connectionPoint.Distance3D(linkPort.Point)
            If dist_tocka < minDist Then Return Nothing
          Next
        Else
          For Each port In IPipeConnectable.PipeLinks.Select(Function(l) l.PortOnElement)
            Dim dist_tocka As Double = connectionPoint.Distance3D(port.Point)
            If dist_tocka < minDist Then Return Nothing
          Next
        End If
      End If
      Return closestPipe
    End Function

    ''' <summary>
    ''' Localy find closest pipe - for plumbing only
    ''' </summary>
    ''' <remarks></remarks>
    Public Function FindConnectedPipe_Plumbing() As ConnectionPipe
      Dim closestPipe = GetClosestPipe()
      If closestPipe Is Nothing Then
        Return Nothing
      End If

      ' Elements without accessories keep the nearest pipe without checking other links.
      If Not ElementHasAccessories Then
        Return closestPipe
      End If

      Dim elementLinksWithAccessories = From p In IPipeConnectableWithAccessories.PipeLinks Where p.Accessories IsNot Nothing

      ' With accessories, the pipe belongs to this link only if, among the element's links that
      ' have accessories, this one is the pipe's closest.
      Dim closestPipeLink = closestPipe.GetClosestPipeLink(elementLinksWithAccessories)
      If closestPipeLink Is Me Then
        Return closestPipe
      Else
        Return Nothing
      End If
    End Function

    Private ReadOnly Property ElementHasAccessories As Boolean
      Get
        Return TypeOf Me.Element Is IPipeConnectableWithAccessories
      End Get
    End Property

    ''' <summary>
    ''' Get closest pipe \
    ''' </summary>
    Private Function GetClosestPipe() As ConnectionPipe
      Dim connectedPipes = IPipeConnectable.GetConnectedPipes(Nothing)
      If connectedPipes.Any Then

        Dim elementName As String = Name
        Dim pipeDistList = New List(Of PipeDist)
        Dim connectionPoint = PortOnElement.Point

        For Each pipe As ConnectionPipe In connectedPipes
          Dim pipeDist As PipeDist
          pipeDist.Pipe = pipe
          ' Distance is measured from the pipe vertex on this element's side to the bare port, not
          ' to any accessory port.
          Dim v = pipe.GetVertexFromElement(Element)
          pipeDist.Distance = v.Distance3D(connectionPoint)
          pipeDistList.Add(pipeDist)
        Next

        ' Ascending by distance, so First is the nearest pipe.
        pipeDistList.Sort(Function(a As PipeDist, b As PipeDist) CInt(IIf(a.Distance < b.Distance, -1, 1)))

        Dim result = pipeDistList.First.Pipe
        Return result
      End If

      Return Nothing
    End Function

    ''' <summary>
    ''' Get connection point on element
    ''' </summary>
    Public ReadOnly Property ConnectionPoint() As Point
      Get
        If IPipeConnectableWithAccessories IsNot Nothing Then
          ' For elements that can carry accessories, the connection point is the open end of the
          ' accessory chain, not the element port.
          Return LastUnpluggedPort.Point
        Else
          Return PortOnElement.Point
        End If
      End Get
    End Property

    ''' <summary>
    ''' Get link's element's name and final port's direction and fluit
    ''' </summary>
    ''' <remarks></remarks>
    Public ReadOnly Property Description() As String
      Get
        If FinalPort Is Nothing Then Return Element.Name
        Return String.Format("{0} {1} {2}", Element.Name, FinalPort.FlowDirection, FinalPort.PipeFluid)
      End Get
    End Property

    ''' <summary>
    ''' Rotate acessories to be in right direction
    ''' </summary>
    Public Sub UpdateGeometry(Optional ByVal assemblyView As Boolean = False)
      If Accessories IsNot Nothing Then
        ' The element's rotation angle is passed so the accessories line up with the rotated
        ' element.
        Accessories.UpdateGeometry(PortOnElement, assemblyView, Element.GetRotationAngleRad)
      End If
    End Sub

    Private Sub ToggleReducersAndAdapters()
      If _pipe Is Nothing OrElse Element Is Nothing Then Exit Sub
      If LastUnpluggedPort Is Nothing Then Exit Sub

      ' Removing before adding keeps repeated calls from stacking duplicate reducers and adapters.
      RemovePreviousReducers()
      AutoAddReducers()

      RemovePreviousAdapters()
      AutoAddAdapters()

      ' All accessories are resized to the pipe model's first port once both kinds have been
      ' rebuilt.
      Accessories.SizeAccessories(_pipe.PipeRoute.Model.Port1, True)

    End Sub

    Public Sub RemovePreviousReducers()
      If _pipe Is Nothing OrElse Element Is Nothing Then Exit Sub
      If LastUnpluggedPort Is Nothing Then Exit Sub
      If Accessories Is Nothing Then Exit Sub

      ' Removes every reducer that was inserted automatically. A user-created reducer is removed
      ' only when it is the last item in the chain.
      Accessories.RemoveItems(Function(item) As Boolean
                                If item.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_REDUCER Then
                                  If item.CreatedByUser = False Then
                                    Return True
                                  ElseIf Accessories.LastItem Is item Then
                                    Return True
                                  End If
                                End If

                                Return False
                              End Function)

      ' Resizes what is left to the pipe model's first port so it matches the pipe again.
      Accessories.SizeAccessories(_pipe.PipeRoute.Model.Port1, True)
    End Sub

    Public Sub AutoAddReducers()

      If _pipe Is Nothing OrElse Element Is Nothing Then Exit Sub
      If LastUnpluggedPort Is Nothing Then Exit Sub
      If Accessories Is Nothing Then Exit Sub

      Dim u As Units = _pipe.Project.Units

      'Set dn1 and dn2 for reducer
      Dim DN1 As Integer = _pipe.PipeRoute.Model.Port1.DN_Enum
      ' DN1 is the pipe size and DN2 is the size at the element side's open port.
      Dim DN2 As Integer = LastUnpluggedPort.ModelConnection.DN_Enum

      'Exit if DN1=DN2
      If DN1 = DN2 Then Exit Sub

      Dim rev As Boolean = Not _pipe.ToElement Is Element
      ' True when the element side is the smaller size. Example: pipe DN1 = 20 and port DN2 = 15
      ' gives True.
      Dim ZaPoslednjiPort As Boolean = DN2 < DN1

      'Group of all families of reducer and reducer with thread
      Dim ACCLib As PipeAccessoriesLibrary = CType(VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.Accessories, VelmeMex.Libraries.LibraryType.Standard, u), PipeAccessoriesLibrary)

      Dim pSistem As PipingSystem = _pipe.PipeRoute.PipingSystem
      ' Falls back to the project's pipe settings for this model when the route has no piping
      ' system of its own. If neither has one, no reducer is added.
      If pSistem Is Nothing Then pSistem = _pipe.Project.PipeSettings.GetPipeSystem(_pipe.PipeRoute.Model)

      If pSistem Is Nothing Then Return

      Dim fittingsTypes() As PipingSystem.FittingTypes = {PipingSystem.FittingTypes.Reducer, PipingSystem.FittingTypes.ReducerXLForPressedCopperOrSteel}

      Dim reducerFamilyGroup = pSistem.GetCombatibleFamilies(fittingsTypes, u)

      ' A family configured for the fitting type is used directly. Otherwise every library family
      ' that passes the system's filter is added, skipping duplicates.
      For Each fittingType In fittingsTypes

        Dim reducerFamily = pSistem.FittingFamily(fittingType)
        If reducerFamily IsNot Nothing Then
          reducerFamilyGroup.Add(reducerFamily)
        Else
          Dim filter = pSistem.GetPipeFittingsFilter(fittingType)
          Dim families = ACCLib.FindAccessories(filter)
          For Each family In families
            If Not reducerFamilyGroup.Contains(family) Then reducerFamilyGroup.Add(family)
          Next
        End If

      Next

      ' The reducer is always looked up large-to-small. Example: DN1 = 20 and DN2 = 15 need a
      ' model with Port1 = 20 and Port2 = 15, whichever side is larger.
      Dim DN_Max As Integer = System.Math.Max(DN1, DN2)
      Dim DN_min As Integer = System.Math.Min(DN1, DN2)
      Dim nasel As Boolean = False

      For Each family In reducerFamilyGroup

        ' Models are scanned in ascending Port1 size.
        For Each model As PipeAccessoryModel In family.Models.GetItems(Nothing, "Port1.DNViewValue", ListSortDirection.Ascending)
          ' Only an exact size match is used, and the first matching model in the first matching
          ' family wins. At most one reducer is added.
          If model.Port1.DN_Enum = DN_Max AndAlso model.Port2.DN_Enum = DN_min Then
            Dim newAcc As New VelmeMex.Piping.Products.ElementAccessories.PipeAccessory(_pipe.Project, model.PipeAccessoryTable, ZaPoslednjiPort)
            ' Marked as automatic so RemovePreviousReducers removes it on the next update.
            newAcc.CreatedByUser = False
            newAcc.DetailSizing = Sizing.ByUser
            newAcc.Model = model
            Accessories.Add(newAcc)
            nasel = True
            Exit For
          End If
        Next

        If nasel Then Exit For
      Next
    End Sub

    Public Sub RemovePreviousAdapters()
      If _pipe Is Nothing OrElse Element Is Nothing Then Exit Sub
      If LastUnpluggedPort Is Nothing Then Exit Sub
      If Accessories Is Nothing Then Exit Sub

      Accessories.RemoveItems(Function(item) As Boolean
                                ' Removes every adapter that was inserted automatically. A
                                ' user-created adapter is removed only when it is the first item
                                ' in the chain.
                                If item.Table.Ways = PipeAccessoryTable.NoOfWaysAndShape.TWO_WAY_STRAIGHT_ADAPTER Then ' Jeste adapter!

                                  'Briši sve automatski ubačene
                                  If item.CreatedByUser = False Then
                                    Return True
                                  ElseIf Accessories.FirstItem Is item Then
                                    Return True
                                  End If
                                End If

                                Return False
                              End Function)


      ' Resizes the remaining accessories to the pipe model's first port.
      Accessories.SizeAccessories(_pipe.PipeRoute.Model.Port1, True)
    End Sub

    Public Sub AutoAddAdapters()
      If (LastUnpluggedPort IsNot Nothing) AndAlso (_pipe IsNot Nothing) AndAlso (_pipe.PipeRoute.PipingSystem IsNot Nothing) Then
        Dim Conn1 As ModelConnection = LastUnpluggedPort.ModelConnection
        Dim Conn2 As ModelConnection = _pipe.PipeRoute.Model.Port1
        Dim _Sistem As PipingSystem = _pipe.PipeRoute.PipingSystem


        '2. Nađi i ubaci Adapter ako je potrebno
        Dim FittingType As PipingSystem.FittingTypes

        'Recimo da u našem PROSTORU povezivanje uvijek ide iz spoljašnjih na unutrašnje navoje
        'ZAKLJUČAK: Ako je spoj toka (po drugom kraćem priključku=last unplugged port element-a)
        '- Veliki leptirac
        '-521 klasični ventil
        '-621 Rzty šesterokutni ventil

        If _Sistem.CompatibleConnectionType(PipingSystem.FittingTypes.Coupling) = LastUnpluggedPort.ModelConnection.Connection Then Exit Sub

        ' Set only when the element side is threaded, so the adapter is inserted in the reverse
        ' direction.
        Dim iOkrenutiAdapter As Boolean = False
        If (Conn1.Connection = ModelConnection.Connections.Thread_Connection) Or (Conn1.Connection = ModelConnection.Connections.Thread_Connection_UNION) Then
          If _Sistem.PipeType = PipeTable.TubeType.Rigid Then
            'Žensko muški
            FittingType = CType(If(Conn1.ThreadType = ModelConnection.TypeOfThread.Male, 21, 23), PipingSystem.FittingTypes)
          Else
            'Preko muft-e
            FittingType = CType(If(Conn1.ThreadType = ModelConnection.TypeOfThread.Male, 25, 26), PipingSystem.FittingTypes)
          End If
          'Obrni ga tako da na sredini navoj bude ka priključku
          iOkrenutiAdapter = True
        Else
          ' When only the pipe side is threaded, an adapter type is set only for rigid pipe.
          If (Conn2.Connection = ModelConnection.Connections.Thread_Connection) Then
            'Preko muft-e
            If _Sistem.PipeType = PipeTable.TubeType.Rigid Then
              'Ždrebo parče 526
              FittingType = PipingSystem.FittingTypes.AdapterFemaleThread
            End If
          Else
            ' Neither side is threaded, so no adapter is added.
            Exit Sub
          End If
        End If

        Dim Familija As PipeAccessoryTable = _Sistem.FittingFamily(FittingType)

        ' When the system has no family for the chosen type, nothing is inserted.
        If Familija IsNot Nothing AndAlso Accessories IsNot Nothing Then
          Dim newAcc As New VelmeMex.Piping.Products.ElementAccessories.PipeAccessory(_pipe.Project, Familija, False)
          newAcc.InvertDirection = iOkrenutiAdapter
          ' Marked as automatic so RemovePreviousAdapters removes it on the next update.
          newAcc.CreatedByUser = False
          Accessories.Add(newAcc)
        End If

      End If
    End Sub

    ''' <summary>
    ''' Get name of Pipe link based on Element, IO Port and Pipe Name
    ''' </summary>
    Public ReadOnly Property Name() As String
      Get
        ' Gives "Element.Port" when there is no pipe and "Element.Port.Pipe" when there is one.
        ' The debugger display shows this value.
        Dim result = String.Format("{0}.{1}", If(Element Is Nothing, String.Empty, Element.Name), PortOnElement.Name)
        If _pipe Is Nothing Then
          Return result
        End If
        Return String.Format("{0}.{1}", result, _pipe.Name)
      End Get
    End Property
  End Class
End Namespace
