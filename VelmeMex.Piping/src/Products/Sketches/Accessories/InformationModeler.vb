' Turns a pipe accessory record into a source of 3D geometry and connection ports. The shared
' Factory reads the record's Modeler3D value and builds a matching concrete subclass, and that
' subclass supplies the figures and ports through the abstract methods. The base class keeps the
' record passed at construction and exposes it as lengths L0 to L16 scaled by 1/1000. It also
' exposes sizes for ports 1 to 3, each picked by that port's DNViewUnits. Pipe types use
' ModelConnection lookups, threaded types use CommonSketches.Thread_Pitch_Diameter_AND_More, and
' ModelerExtraData carries optional context into the abstract methods.
Option Explicit On
Option Strict On
Option Infer On
Imports System.Windows.Forms
Imports VelmeMex.Drawings
Imports VectorDraw.Professional.vdPrimaries
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Geometry
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms
Imports VelmeMex.TSystem
Imports VelmeMex.Documents
Namespace Products.Sketches.Accessories
''' <summary>
''' The constructor is Protected and the class is MustInherit, so callers normally get an instance
''' from Factory, which picks the subclass. Every derived property reads AccessoryModel each time it
''' is evaluated and caches nothing, so a change to the record shows up on the next read. The flip
''' side is that each read repeats its lookup or helper call.
''' </summary>
Public MustInherit Class InformationModeler
    Inherits PipeAccessorySketches
    ''' <summary>
    ''' The accessory record that every L and Pipe property reads from. It is set once by the
    ''' constructor and nothing in this class reassigns it. If it is Nothing, every derived property
    ''' throws a NullReferenceException when it dereferences it.
    ''' </summary>
    Protected AccessoryModel As PipeAccessoryModel
    ''' <summary>
    ''' Subclasses build the accessory's figures in the given VectorDraw document using the render
    ''' mode, colour, assembly flag and curve resolution. When a caller omits extraData, the
    ''' implementation receives Nothing and must cope with that.
    ''' </summary>
    Public MustOverride Function GetAccessoryModel3DFigures(vd As VectorDraw.Professional.vdObjects.vdDocument, RenderMode As VelmeMex.Drawings.ViewTypes3D, MyColor As System.Drawing.Color, ByVal AssemblyView As Boolean, CurveResolution As Integer, Optional extraData As ModelerExtraData = Nothing) As List(Of vdFigure)
    ''' <summary>
    ''' Returns every connection port of the accessory as an ExtendedList. As with the other
    ''' abstract methods, extraData arrives as Nothing when the caller leaves it out.
    ''' </summary>
    Public MustOverride Function GetConnectionPorts(Optional extraData As ModelerExtraData = Nothing) As VelmeMex.TSystem.ComponentModel.ExtendedList(Of ConnectionPort)
    ''' <summary>
    ''' Returns the single port for one flow direction, for pipe connections unless another element
    ''' kind is asked for. CanRotateOnAxis treats a Nothing result as valid, so implementations may
    ''' return Nothing when the accessory has no port of that kind.
    ''' </summary>
    Public MustOverride Function GetConnectionPort(flow As ModelConnection.Directions, Optional forElement As PortConnectionElement = PortConnectionElement.Pipe, Optional extraData As ModelerExtraData = Nothing) As ConnectionPort
    ''' <summary>
    ''' Stores the record only and does no validation. Nothing here checks for Nothing or looks at
    ''' the record's ports, so a bad record only fails later when a property reads it.
    ''' </summary>
    Protected Sub New(Model As PipeAccessoryModel)
        Me.AccessoryModel = Model
    End Sub
    ''' <summary>
    ''' Tells whether the accessory may be spun about its own axis. It asks the subclass for the
    ''' inlet and outlet ports used for Radiator connections, not the default Pipe ports. The answer
    ''' then comes from comparing the two ports' direction vectors.
    ''' </summary>
    Public ReadOnly Property CanRotateOnAxis As Boolean
        Get
            Dim inlet = Me.GetConnectionPort(ModelConnection.Directions.Inlet, PortConnectionElement.Radiator)
            Dim outlet = Me.GetConnectionPort(ModelConnection.Directions.Outlet, PortConnectionElement.Radiator)
            ' If the accessory lacks a radiator inlet or outlet, nothing constrains the spin, so
            ' rotation is allowed. Because of this early return, isOnSameAxis3D is only reached
            ' when both ports exist.
            If inlet Is Nothing OrElse outlet Is Nothing Then Return True
            ' With both ports present, rotation is allowed exactly when isOnSameAxis3D reports the
            ' outlet direction on the same axis as the inlet direction.
            Return inlet.DirectionVector.isOnSameAxis3D(outlet.DirectionVector)
        End Get

    End Property
    ''' <summary>
    ''' L0 through L16 all follow this pattern: the matching DIM_L value of the record divided by
    ''' 1000. For example, a DIM_L0 of 45 gives 0.045. The Pipe OD properties below also divide
    ''' their lookup results by 1000, so both sets of values share one scale.
    ''' </summary>
    Public ReadOnly Property L0 As Double
        Get
            Return Me.AccessoryModel.DIM_L0 / 1000
        End Get
    End Property
    Public ReadOnly Property L1 As Double
        Get
            Return Me.AccessoryModel.DIM_L1 / 1000
        End Get
    End Property
    Public ReadOnly Property L2 As Double
        Get
            Return Me.AccessoryModel.DIM_L2 / 1000
        End Get
    End Property
    Public ReadOnly Property L3 As Double
        Get
            Return Me.AccessoryModel.DIM_L3 / 1000
        End Get
    End Property
    Public ReadOnly Property L4 As Double
        Get
            Return Me.AccessoryModel.DIM_L4 / 1000
        End Get
    End Property
    Public ReadOnly Property L5 As Double
        Get
            Return Me.AccessoryModel.DIM_L5 / 1000
        End Get
    End Property
    Public ReadOnly Property L6 As Double
        Get
            Return Me.AccessoryModel.DIM_L6 / 1000
        End Get
    End Property
    Public ReadOnly Property L7 As Double
        Get
            Return Me.AccessoryModel.DIM_L7 / 1000
        End Get
    End Property
    Public ReadOnly Property L8 As Double
        Get
            Return Me.AccessoryModel.DIM_L8 / 1000
        End Get
    End Property
    Public ReadOnly Property L9 As Double
        Get
            Return Me.AccessoryModel.DIM_L9 / 1000
        End Get
    End Property
    Public ReadOnly Property L10 As Double
        Get
            Return Me.AccessoryModel.DIM_L10 / 1000
        End Get
    End Property
    Public ReadOnly Property L11 As Double
        Get
            Return Me.AccessoryModel.DIM_L11 / 1000
        End Get
    End Property
    Public ReadOnly Property L12 As Double
        Get
            Return Me.AccessoryModel.DIM_L12 / 1000
        End Get
    End Property
    Public ReadOnly Property L13 As Double
        Get
            Return Me.AccessoryModel.DIM_L13 / 1000
        End Get
    End Property
    Public ReadOnly Property L14 As Double
        Get
            Return Me.AccessoryModel.DIM_L14 / 1000
        End Get
    End Property
    Public ReadOnly Property L15 As Double
        Get
            Return Me.AccessoryModel.DIM_L15 / 1000
        End Get
    End Property
    Public ReadOnly Property L16 As Double
        Get
            Return Me.AccessoryModel.DIM_L16 / 1000
        End Get
    End Property
    ''' <summary>
    ''' Outer diameter of port 1, chosen by that port's DNViewUnits. PVC-U, PP-R, copper/steel and
    ''' PEX each read their own DN field from the port. Each is looked up through the matching
    ''' ModelConnection function and divided by 1000. Any unit not handled by a branch that assigns
    ''' Result keeps the 0.0254 starting value.
    ''' </summary>
    Public ReadOnly Property Pipe1_OD As Double
        Get
            Dim Result As Double = 0.0254
            Select Case Me.AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.PP_PVC_U
                    Result = ModelConnection.GetPipePVC_U_OD(Me.AccessoryModel.Port1.DN_PVC_UPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.PP_R_OD
                    Result = ModelConnection.GetPipePP_R_OD(Me.AccessoryModel.Port1.DN_PlasticPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                    Result = ModelConnection.GetPipeCu_OD(Me.AccessoryModel.Port1.DN_CopperPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.PEX
                    Result = ModelConnection.GetPipePEX_OD(Me.AccessoryModel.Port1.DN_PEXPipe) / 1000
                ' For the three thread standards, the diameter is the return value of
                ' Thread_Pitch_Diameter_AND_More itself, with no division by 1000 here. The five
                ' Double arguments it fills are thrown away in this property. The dedicated Pipe1
                ' properties further down read them back one by one.
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim _DIM_D0 As Double = 0, Dim_D1, Dim_D2, Dim_D3, Dim_D4 As Double
                    Result = CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port1, _DIM_D0, Dim_D1, Dim_D2, Dim_D3, Dim_D4)
                Case ModelConnection.PipeDNViewUnits.American_Thread

            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Same selection as Pipe1_OD, but it reads Port2's DNViewUnits and DN fields. The same 0.0254
    ''' starting value applies when no branch assigns Result.
    ''' </summary>
    Public ReadOnly Property Pipe2_OD As Double
        Get
            Dim Result As Double = 0.0254
            Select Case Me.AccessoryModel.Port2.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.PP_PVC_U
                    Result = ModelConnection.GetPipePVC_U_OD(Me.AccessoryModel.Port2.DN_PVC_UPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.PP_R_OD
                    Result = ModelConnection.GetPipePP_R_OD(Me.AccessoryModel.Port2.DN_PlasticPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                    Result = ModelConnection.GetPipeCu_OD(Me.AccessoryModel.Port2.DN_CopperPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.PEX
                    Result = ModelConnection.GetPipePEX_OD(Me.AccessoryModel.Port2.DN_PEXPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim _DIM_D0 As Double = 0, Dim_D1, Dim_D2, Dim_D3, Dim_D4 As Double
                    Result = CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port2, _DIM_D0, Dim_D1, Dim_D2, Dim_D3, Dim_D4)
                Case ModelConnection.PipeDNViewUnits.American_Thread

            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Same selection as Pipe1_OD, applied to Port3. It keeps the same starting value and the same
    ''' thread branch that uses the helper's return value.
    ''' </summary>
    Public ReadOnly Property Pipe3_OD As Double
        Get
            Dim Result As Double = 0.0254
            Select Case Me.AccessoryModel.Port3.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.PP_PVC_U
                    Result = ModelConnection.GetPipePVC_U_OD(Me.AccessoryModel.Port3.DN_PVC_UPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.PP_R_OD
                    Result = ModelConnection.GetPipePP_R_OD(Me.AccessoryModel.Port3.DN_PlasticPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.Cu_Steel_OD
                    Result = ModelConnection.GetPipeCu_OD(Me.AccessoryModel.Port3.DN_CopperPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.PEX
                    Result = ModelConnection.GetPipePEX_OD(Me.AccessoryModel.Port3.DN_PEXPipe) / 1000
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim _DIM_D0 As Double = 0, Dim_D1, Dim_D2, Dim_D3, Dim_D4 As Double
                    Result = CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port3, _DIM_D0, Dim_D1, Dim_D2, Dim_D3, Dim_D4)
                Case ModelConnection.PipeDNViewUnits.American_Thread

            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Thread pitch of port 1: the value Thread_Pitch_Diameter_AND_More writes into its first
    ''' Double argument. The helper's return value, which Pipe1_OD uses as the diameter, is ignored
    ''' here. Any non-thread unit returns 0 because the helper is never called.
    ''' </summary>
    Public ReadOnly Property Pipe1_Pitch As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    ' Result sits in the first of the five argument slots. The four helper outputs
                    ' after it are discarded. Moving Result to another position would make this
                    ' property return a different dimension.
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port1, Result, Dim_D0, Dim_D1, Dim_D2, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 1 thickness, taken from the second Double argument of the thread helper. It is 0 for
    ''' every unit other than ISO_228, Metric_Thread and ISO_7.
    ''' </summary>
    Public ReadOnly Property Pipe1_Thickness As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port1, Dim_D0, Result, Dim_D1, Dim_D2, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 1 first fitting diameter, taken from the third Double argument of the thread helper. It
    ''' is 0 when the port is not one of the three thread types.
    ''' </summary>
    Public ReadOnly Property Pipe1_FittingDiameter1 As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port1, Dim_D0, Dim_D1, Result, Dim_D2, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 1 second fitting diameter, taken from the fourth Double argument of the thread helper.
    ''' It is 0 outside the thread types.
    ''' </summary>
    Public ReadOnly Property Pipe1_FittingDiameter2 As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port1, Dim_D0, Dim_D1, Dim_D2, Result, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 1 fitting height, taken from the fifth and last Double argument of the thread helper.
    ''' Reading all five Pipe1 thread properties runs the helper five separate times, once per
    ''' property.
    ''' </summary>
    Public ReadOnly Property Pipe1_FittingHeight As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port1, Dim_D0, Dim_D1, Dim_D2, Dim_D3, Result)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 1 only: the sum of seven values produced by the PEX fittings helper for the port's PEX
    ''' DN size. All seven locals start at 0, so for any unit other than PEX nothing is filled and
    ''' the sum is 0.
    ''' </summary>
    Public ReadOnly Property Pipe1_PressRingHeight As Double
        Get
            Dim d1 As Double = 0, d2 As Double = 0, d3 As Double = 0, d4 As Double = 0, d4a As Double = 0, d5 As Double = 0, d6 As Double = 0
            Select Case Me.AccessoryModel.Port1.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.PEX
                    ' The four leading arguments are passed as literal zeros, and only the seven
                    ' trailing outputs d1 to d6 and d4a are used. The property relies on the
                    ' helper writing into those seven locals.
                    CommonSketches.PEX_PipeFittingsSketchParameters(Me.AccessoryModel.Port1.DN_PEXPipe, 0, 0, 0, 0, d1, d2, d3, d4, d4a, d5, d6)
            End Select
            ' The height is the plain sum of all seven parts. For example, parts of 2, 3, 0, 4, 1,
            ' 0 and 2 give 12. No /1000 scaling is applied here, unlike the L and OD properties.
            Return d1 + d2 + d3 + d4 + d4a + d5 + d6
        End Get
    End Property
    ''' <summary>
    ''' Port 2 counterparts of the Pipe1 thread properties begin here. Pitch, Thickness,
    ''' FittingDiameter1, FittingDiameter2 and FittingHeight map to helper argument positions one to
    ''' five in the same way. Each is 0 when Port2 is not ISO_228, Metric_Thread or ISO_7.
    ''' </summary>
    Public ReadOnly Property Pipe2_Pitch As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port2.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port2, Result, Dim_D0, Dim_D1, Dim_D2, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 2 thickness, from the second helper argument. It is 0 for unthreaded ports.
    ''' </summary>
    Public ReadOnly Property Pipe2_Thickness As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port2.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port2, Dim_D0, Result, Dim_D1, Dim_D2, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 2 first fitting diameter, from the third helper argument. It is 0 for unthreaded ports.
    ''' </summary>
    Public ReadOnly Property Pipe2_FittingDiameter1 As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port2.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port2, Dim_D0, Dim_D1, Result, Dim_D2, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 2 second fitting diameter, from the fourth helper argument.
    ''' </summary>
    Public ReadOnly Property Pipe2_FittingDiameter2 As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port2.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port2, Dim_D0, Dim_D1, Dim_D2, Result, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 2 fitting height, from the fifth helper argument. Unlike port 1, port 2 has no PEX
    ''' press ring property.
    ''' </summary>
    Public ReadOnly Property Pipe2_FittingHeight As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port2.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port2, Dim_D0, Dim_D1, Dim_D2, Dim_D3, Result)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 3 counterparts follow the same five-position mapping on Port3. Each returns 0 unless
    ''' Port3 uses one of the three thread standards.
    ''' </summary>
    Public ReadOnly Property Pipe3_Pitch As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port3.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port3, Result, Dim_D0, Dim_D1, Dim_D2, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 3 thickness, from the second helper argument.
    ''' </summary>
    Public ReadOnly Property Pipe3_Thickness As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port3.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port3, Dim_D0, Result, Dim_D1, Dim_D2, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 3 first fitting diameter, from the third helper argument.
    ''' </summary>
    Public ReadOnly Property Pipe3_FittingDiameter1 As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port3.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port3, Dim_D0, Dim_D1, Result, Dim_D2, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 3 second fitting diameter, from the fourth helper argument.
    ''' </summary>
    Public ReadOnly Property Pipe3_FittingDiameter2 As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port3.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port3, Dim_D0, Dim_D1, Dim_D2, Result, Dim_D3)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Port 3 fitting height, from the fifth helper argument.
    ''' </summary>
    Public ReadOnly Property Pipe3_FittingHeight As Double
        Get
            Dim Result As Double = 0
            Select Case Me.AccessoryModel.Port3.DNViewUnits
                Case ModelConnection.PipeDNViewUnits.ISO_228, ModelConnection.PipeDNViewUnits.Metric_Thread, ModelConnection.PipeDNViewUnits.ISO_7
                    Dim Dim_D0, Dim_D1, Dim_D2, Dim_D3 As Double
                    CommonSketches.Thread_Pitch_Diameter_AND_More(Me.AccessoryModel.Port3, Dim_D0, Dim_D1, Dim_D2, Dim_D3, Result)
            End Select
            Return Result
        End Get
    End Property
    ''' <summary>
    ''' Builds the concrete modeler for a record by switching on the Modeler3D value of the record's
    ''' PipeAccessoryTable. It passes the same record to the chosen subclass constructor. Each call
    ''' creates a new instance and nothing is cached. Passing Nothing throws when the Select reads
    ''' Detail.PipeAccessoryTable.
    ''' </summary>
    Public Shared Function Factory(Detail As PipeAccessoryModel) As InformationModeler
        Dim Result As InformationModeler
        ' Adding a new accessory shape means adding an enum value, a subclass and a Case line
        ' here. Without the Case line, the new value silently lands in the Case Else branch.
        Select Case Detail.PipeAccessoryTable.Modeler
            Case PipeAccessoryTable.Modeler3D.AdapterStraightScrewMale : Result = New AdapterStraightScrewMale(Detail)
            Case PipeAccessoryTable.Modeler3D.AdapterStraightScrewFemale : Result = New AdapterStaightScrewFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.AdapterUShapeScrewFemaleWithWallPlate : Result = New AdapterUShapeScrewFemale(Detail)
            ' The plain and wall-plate female screw elbows share one subclass, so any difference
            ' between them has to be handled inside AdapterElbowScrewFemale from the record
            ' itself.
            Case PipeAccessoryTable.Modeler3D.AdapterElbowScrewFemale, PipeAccessoryTable.Modeler3D.AdapterElbowScrewFemaleWithWallPlate : Result = New AdapterElbowScrewFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.AdapterElbowScrewMale : Result = New AdapterElbowScrewMale(Detail)
            Case PipeAccessoryTable.Modeler3D.AdapterFlangeFemale : Result = New AdapterFlangeFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.AdapterFlangeXLFemale : Result = New AdapterFlangeXLFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.Air_Vent_Valve_Automatic : Result = New AirVentValveAutomatic(Detail)
            Case PipeAccessoryTable.Modeler3D.Air_Vent_Valve_Manual : Result = New AirVentValveManual(Detail)
            Case PipeAccessoryTable.Modeler3D.Ball_Valve_2_Way_Motor : Result = New BallValve2WayMotor(Detail)
            Case PipeAccessoryTable.Modeler3D.Ball_Valve_Soldered : Result = New BallValveSoldered(Detail)
            Case PipeAccessoryTable.Modeler3D.Ball_Valve_Compressed : Result = New BallValveCompressed(Detail)
            Case PipeAccessoryTable.Modeler3D.Ball_Valve_Pressed : Result = New BallValvePressed(Detail)
            Case PipeAccessoryTable.Modeler3D.Ball_Valve_Threaded_Non_Symetrical_Body : Result = New BallValveThreadedNonSymetricalBody(Detail)
            Case PipeAccessoryTable.Modeler3D.Ball_Valve_GargenTap : Result = New BallValveGardenTap(Detail)
            Case PipeAccessoryTable.Modeler3D.Ball_Valve_Threaded_Symetrical_Body : Result = New BallValveThreadedSymetricalBody(Detail)
            Case PipeAccessoryTable.Modeler3D.Ball_Valve_Threaded_With_Thermometers : Result = New BallValveThreadedWithThermometers(Detail)
            ' The five balancing valve brands each get their own subclass. The dynamic Giacomini
            ' variant further down is mapped separately from the static Giacomini one.
            Case PipeAccessoryTable.Modeler3D.Balancing_Valve_BrandName_Danfoss : Result = New BalancingValveWithSensorHolder_Danfoss(Detail)
            Case PipeAccessoryTable.Modeler3D.Balancing_Valve_BrandName_IMI : Result = New BalancingValveWithSensorHolder_IMI(Detail)
            Case PipeAccessoryTable.Modeler3D.Balancing_Valve_BrandName_Comap : Result = New BalancingValveWithSensorHolder_Comap(Detail)
            Case PipeAccessoryTable.Modeler3D.Balancing_Valve_BrandName_Giacomini : Result = New BalancingValveWithSensorHolder_Giacomini(Detail)
            Case PipeAccessoryTable.Modeler3D.Balancing_Valve_BrandName_Cimberio : Result = New BalancingValveWithSensorHolder_Cimberio(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraight_Male_x_Male : Result = New CouplingStraightMalexMale(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraightEqual_Female_x_Female : Result = New CouplingStraightEqual_Female_x_Female(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraightEqual_Female_x_Female_Conical_Sealing : Result = New CouplingStraightEqual_Female_x_Female_Conical_Sealing(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraightEqual_XL_Female_x_Female : Result = New CouplingStraightEqual_XL_Female_x_Female(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraightReducer_Female_x_Female : Result = New CouplingStraightReducer_Female_x_Female(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraightReducer_XL_Female_x_Female : Result = New CouplingStraightReducer_XL_Female_x_Female(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraightReducer_Male_x_Female : Result = New CouplingStraightReducer_Male_x_Female(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraightReducer_XL_Male_x_Female : Result = New CouplingStraightReducer_XL_Male_x_Female(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraightStopEnd_Female : Result = New CouplingStraightStopEnd_Female(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraightStopEnd_XL_Female : Result = New CouplingStraightStopEnd_XL_Female(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingTeePiece : Result = New CouplingTee(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingTeePiece_XL : Result = New CouplingTee_XL(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraight_Reducer_Male_x_Male : Result = New CouplingStraightReducerMalexMale(Detail)
            Case PipeAccessoryTable.Modeler3D.CouplingStraight_Reducer_Male_x_Female : Result = New CouplingStraightReducerMalexFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.Check_Valve : Result = New CheckValve(Detail)
            Case PipeAccessoryTable.Modeler3D.DynamicBalancing_Valve_BrandName_Giacomini : Result = New DynamicBalancingValveWithSensorHolder_Giacomini(Detail)
            Case PipeAccessoryTable.Modeler3D.DrainCock : Result = New DrainCock(Detail)
            Case PipeAccessoryTable.Modeler3D.Energy_Meter : Result = New EnergyMeter(Detail)
            Case PipeAccessoryTable.Modeler3D.Elbow45DegFemale : Result = New Elbow45DegFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.Elbow45DegXLFemale : Result = New Elbow45DegXLFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.ElbowDrainagePolypropylene : Result = New ElbowDrainagePolypropylene(Detail)
            Case PipeAccessoryTable.Modeler3D.TeeDrainagePolypropylene : Result = New TeeDrainagePolypropylene(Detail)
            Case PipeAccessoryTable.Modeler3D.CrossDrainagePolypropylene : Result = New CrossDrainagePolypropylene(Detail)
            Case PipeAccessoryTable.Modeler3D.CrossCornerDrainagePolypropylene : Result = New CrossCornerDrainagePolypropylene(Detail)
            Case PipeAccessoryTable.Modeler3D.Elbow90DegFemale : Result = New Elbow90DegFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.Elbow90DegXLFemale : Result = New Elbow90DegXLFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.Filter_Y : Result = New FilterY(Detail)
            Case PipeAccessoryTable.Modeler3D.Filter_Magnetic : Result = New FilterMagnetic(Detail)
            Case PipeAccessoryTable.Modeler3D.FlangePipeUnion : Result = New FlangedPipeUnion(Detail)
            Case PipeAccessoryTable.Modeler3D.Gate_Valve : Result = New GateValve(Detail)
            Case PipeAccessoryTable.Modeler3D.Gauge_Rear_Connection : Result = New GaugeRearConnection(Detail)
            Case PipeAccessoryTable.Modeler3D.Gauge_Radial_Connection : Result = New GaugeRadialConnection(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorBathroomValveWallConnection : Result = New RadiatorBathroomValveWallConnection(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorBathroomValveFloorConnection : Result = New RadiatorBathroomValveFloorConnection(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorLockShieldValveAngle : Result = New RadiatorLockShieldValveAngle(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorLockShieldValveStraight : Result = New RadiatorLockShieldValveStraight(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorDoubleConnectionValveAngle : Result = New RadiatorDoubleConnectionValveAngle(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorDoubleConnectionValveStraight : Result = New RadiatorDoubleConnectionValveStraight(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorBuiltInThermostaticValve : Result = New RadiatorBuiltInThermostaticValve(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorThermostaticHead : Result = New RadiatorThermostaticHead(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorKITAngleValveFloorConnection : Result = New RadiatorKITAngleValveFloorConnection(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorKITAngleValveWallConnection : Result = New RadiatorKITAngleValveWallConnection(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorValveCompact : Result = New RadiatorValveCompact(Detail)
            Case PipeAccessoryTable.Modeler3D.RadiatorValveAngle : Result = New RadiatorValveAngle(Detail)
            ' RadiatorValveStraight maps to RadiatorValveStraightOrAngle, while RadiatorValveAngle
            ' above has its own subclass RadiatorValveAngle.
            Case PipeAccessoryTable.Modeler3D.RadiatorValveStraight : Result = New RadiatorValveStraightOrAngle(Detail)
            Case PipeAccessoryTable.Modeler3D.PipeUnionForThreadedCirculators : Result = New PipeUnionForThreadedCirculators(Detail)
            Case PipeAccessoryTable.Modeler3D.Multi_Function_Valve_For_manifolds : Result = New MultiFunctionValveForManifolds(Detail)
            Case PipeAccessoryTable.Modeler3D.Manifold_Plug_Male : Result = New ManifoldPlugMale(Detail)
            Case PipeAccessoryTable.Modeler3D.Manifold_End_Piece : Result = New ManifoldEndPiece(Detail)
            Case PipeAccessoryTable.Modeler3D.Manifold_Cylinder : Result = New ManifoldCylinder(Detail)
            Case PipeAccessoryTable.Modeler3D.Safety_Valve : Result = New SafetyValve(Detail)
            Case PipeAccessoryTable.Modeler3D.UnionNutFemale : Result = New UnionNutFemale(Detail)
            Case PipeAccessoryTable.Modeler3D.UnionNutMale : Result = New UnionNutMale(Detail)
            ' Any Modeler3D value without its own Case gets an UndefinedModeller, so the Select
            ' itself never leaves Result unassigned. Callers do not need a Nothing check on the
            ' value the Select produces.
            Case Else : Result = New UndefinedModeller(Detail)
        End Select
        Return Result
    End Function

End Class

''' <summary>
''' Optional context bag handed to the abstract modeler methods, holding data the accessory record
''' itself does not carry. The fields are public and mutable, so one instance can be adjusted and
''' passed to several calls.
''' </summary>
Public Class ModelerExtraData
    ''' <summary>
    ''' Record of a thermostatic part supplied next to the main accessory. It stays Nothing unless
    ''' the caller passes one.
    ''' </summary>
    Public ThermostaticDetail As PipeAccessoryModel
    ''' <summary>
    ''' Distance between radiator centres, defaulting to 0.5 when not given.
    ''' </summary>
    Public RadiatorCentersDistance As Double
    Public FlipWallConnectionSide As Boolean
    Public BallValveHandleColor As PipeAccessoryTable.ColorOfHandle
    ''' <summary>
    ''' Every argument is optional, so New ModelerExtraData() yields ThermostaticDetail Nothing,
    ''' RadiatorCentersDistance 0.5, FlipWallConnectionSide False and handle colour None. Callers
    ''' set only the values their accessory needs.
    ''' </summary>
    Public Sub New(Optional ThermostaticModel As PipeAccessoryModel = Nothing, Optional RadiatorCentersDistance As Double = 0.5, Optional FlipWallConnectionSide As Boolean = False, Optional BallValveHandleColor As PipeAccessoryTable.ColorOfHandle = PipeAccessoryTable.ColorOfHandle.None)
        Me.ThermostaticDetail = ThermostaticModel
        Me.RadiatorCentersDistance = RadiatorCentersDistance
        Me.FlipWallConnectionSide = FlipWallConnectionSide
        Me.BallValveHandleColor = BallValveHandleColor
    End Sub
End Class
End Namespace
