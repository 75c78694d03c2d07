' Connects the wall tool to the host's tool contract: the commands it contributes, the wall
' element type it creates, the document it works on, and a construction-types gallery rebuilt
' whenever a construction type changes. Its main path turns a polyline into walls. Each line
' segment is loaded into the shared point list and built into one wall, the walls are linked end
' to end and named, and a single add command is raised through UndoableCommand. It also converts
' the ground elevations entered in a dialog into undoable changes.
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools
Imports VelmeMex.Architectural.UI
Imports VelmeMex.Architectural.UndoCommands
Imports VelmeMex.Geometry
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.PropertiesGrid
Imports VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.WindowsForms.XControls
Imports VDrawBaseControl
Imports VectorDraw.Actions
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.ActionUtilities
Imports VectorDraw.Professional.vdCollections
Imports VectorDraw.Professional.vdFigures
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Professional.vdPrimaries

Namespace Tools

    Partial Public Class WallTool
        Implements ITool, IToolWithConstructionTypesGallery

        ''' <summary>
        ''' Explicit values start at 1, so the default value 0 of this enum matches no named member.
        ''' </summary>
        Public Enum BreakConnectionSetting
            FromSide = 1
            ToSide = 2
            BothSides = 3
            DoNothing = 4
        End Enum

        ''' <summary>
        ''' Numbered from 1 like BreakConnectionSetting, so an uninitialised mode is 0 and matches
        ''' no named member.
        ''' </summary>
        Public Enum WallToolMode
            CreateWall_Continuous = 1
            CreateWall_OneByOne = 2
            CutWall = 3
            BreakConnections = 4
            CreateWall_FromPolyline = 5
        End Enum


#Region "ITool implementation"
        Public ReadOnly Property CommandSet As List(Of String) Implements ITool.CommandSet
            Get
                ' A new list is built on each read, so a caller that changes it affects no other
                ' caller.
                Return New List(Of String) From {"EditCompositeWallSettings",
                                                 "WallSelectConcretePercentage",
                                                 "EditGroundSettings"
                                                 }
            End Get
        End Property

        ''' <summary>
        ''' Added, modified and removed notifications all rebuild the whole gallery, and none of
        ''' them reads the construction type passed in.
        ''' </summary>
        Public Sub CTypeAdded(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeAdded
            ReloadConstructionTypesGallery()
        End Sub
        Public Sub CTypeModified(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeModified
            ReloadConstructionTypesGallery()
        End Sub
        Public Sub CTypeRemoved(c As ConstructionType) Implements IToolWithConstructionTypesGallery.CTypeRemoved
            ReloadConstructionTypesGallery()
        End Sub
        Public ReadOnly Property ConstructionTypesGallery As PopupGallery Implements IToolWithConstructionTypesGallery.ConstructionTypesGallery
            Get
                Return _Toolset.GetTool("WallConstructionTypes")
            End Get
        End Property
        Public Sub ClearActionDrawFigures() Implements ITool.ClearActionDrawFigures

        End Sub

        Public ReadOnly Property TypeOfElementsCreated As Type Implements ITool.TypeOfElementsCreated
            Get
                Return GetType(Wall)
            End Get
        End Property
        Public Sub SetDocument(document As vdDocument) Implements ITool.SetDocument
            Me.document = document
        End Sub
        Public Sub MouseLeave(e As EventArgs, ByRef cancel As Boolean) Implements ITool.MouseLeave

        End Sub
#End Region

        Public ReadOnly Property SnapPoints As IEnumerable(Of aPoint)
            Get
                Return _SnapPoints
            End Get
        End Property
        Private Sub CreateWallsFromPolyline(polyline As Geometry.Polyline)
            ' Passes the tool's current concrete settings, so the builder only stores the values
            ' it already holds.
            Dim cmd = GetCreateWallsFromPolylineCommand(polyline, concretePercentage, concretePercentageConstructionType)
            RaiseEvent UndoableCommand(cmd)
        End Sub
        ''' <summary>
        ''' The concrete settings are stored on the tool before any wall is built and stay there
        ''' afterwards. Each segment overwrites _Points with its two ends. The per-segment command
        ''' is never raised; only the object of its single change is kept, so Single throws if a
        ''' build yields no change or more than one. A closed four-segment rectangle gives four
        ''' walls linked in a ring.
        ''' </summary>
        Public Function GetCreateWallsFromPolylineCommand(polyline As Geometry.Polyline, concretePercentage As Integer, concreteConstructionType As ConstructionType) As Command
            Me.concretePercentage = concretePercentage
            Me.concretePercentageConstructionType = concreteConstructionType
            Dim newWalls As New List(Of Wall)
            With polyline
                For Each l As Geometry.Line In .LineSegments
                    _Points.Clear()
                    _Points.Add(New aPoint(l.FromPoint))
                    _Points.Add(New aPoint(l.ToPoint))
                    Dim CreateWallCommand = GetAddWallCommand()
                    newWalls.Add(CreateWallCommand.Changes.Single().DataObject)
                Next
            End With
            ConnectInChain(newWalls, polyline.IsClosed)
            ' All walls go into one change list, so a single undo removes the whole set.
            Dim changes = UndoableChange.AddToList(Floor.Building.Elements, newWalls).ToList()
            Dim addWallsCommand As New AddElementsCommand(changes, SimpleLocalization.L("Add walls from polyline", "Προσθήκη τοίχων από πολυγραμμή"))
            Return addWallsCommand
        End Function
        Private Sub ConnectInChain(walls As List(Of Wall), closed As Boolean)
            ' Links each wall to the next. For walls A, B and C this gives A→B and B→C, and a
            ' closed polyline adds C→A below.
            For i As Integer = 0 To walls.ToList.Count - 2
                walls(i).ConnectedTo = walls(i + 1)
                walls(i + 1).ConnectedFrom = walls(i)
            Next
            If closed Then
                walls.First.ConnectedFrom = walls.Last
                walls.Last.ConnectedTo = walls.First
            End If
            ' The new walls are not yet in Elements, so with 5 existing walls they are named
            ' WALL_6, WALL_7 and so on.
            Dim cnt = Floor.Building.Elements.OfType(Of Wall).Count + 1
            For i As Integer = 0 To walls.ToList.Count - 1
                walls(i).Name = SimpleLocalization.L("WALL_", "Τοίχος_") & cnt
                cnt = cnt + 1
                ' Runs after all links are set, so each wall's geometry is rebuilt with its
                ' neighbours already in place.
                walls(i).UpdateGeometry()
            Next
        End Sub

        ''' <summary>
        ''' Cancelling returns an empty list, so the caller applies nothing. Otherwise one change is
        ''' returned for each side's ground elevation, taken from the dialog's numeric fields.
        ''' </summary>
        Public Function PropertyGridButtonClicked(propertyPath As String, wall As Wall) As List(Of UndoableChange)
            Using f As New frmEditWallGroundSettings(wall)
                If f.ShowDialog = DialogResult.Cancel Then
                    Return New List(Of UndoableChange)
                Else
                    Return {New UndoableChange(wall, "GroundElevationLeft", f.nmGroundLeft.Value),
                            New UndoableChange(wall, "GroundElevationRight", f.nmGroundRight.Value)
                            }.ToList()
                End If
            End Using
        End Function

    End Class
End Namespace
