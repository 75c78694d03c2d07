' Models a medium voltage AC source whose ratings come from a selected diesel generator library
' model. The settings constructor assigns the default model from program settings and then runs
' initialization. kVA, phase count, attributes and the display name read that model through the
' _Model holder, and fall back to 0 kVA, 3 phases or the bare short name when no model is set.
' Output voltage does not come from the model: it is read from _ES.MediumVoltageULL and scaled to
' volts.
Imports System.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Libraries
Imports VelmeMex.Electrical.Products
Imports VelmeMex.Geometry
Imports VelmeMex.Applications
Imports VelmeMex.Products

Namespace Elements
    Public Class MVGenerator
        Inherits Source
        Implements IHasProductReferences

#Region "Constructors"
        ''' <summary>
        ''' Assigns no model and skips Initialize, so until Model is set, kVA, Phases and
        ''' NameWithData use their no-model fallbacks.
        ''' </summary>
        Public Sub New()
        End Sub

        Public Sub New(ByVal Settings As Settings, Optional ByVal Floor As Architectural.Elements.Floor = Nothing, Optional ByVal GeneratorName As String = "")
            ' Invokes Base Class Constructor
            MyBase.New(Settings, Floor, GeneratorName)

            ' Initializes the Source according to program Settings
            Model = Settings.DefaultMediumVoltDieselGeneratorModel
            Initialize(Settings)
        End Sub
#End Region

        Public Overrides Sub Initialize(ByVal Settings As Settings)
            MyBase.Initialize(Settings)
        End Sub

        ''' <summary>
        ''' Model reads and writes this holder's Obj, and GetProductReferences hands out the holder
        ''' itself.
        ''' </summary>
        Protected _Model As New ObjectReference
        Private _libGeneratorGUID As New TString("a52d3c89-9de2-4abb-a4d5-7a10f790960c", True, "", "Generator 3phase 20KVA", "", SchemaInfo.PropType.String, "")
        Private _VoltageSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(20000.0, "U", "N0", 6D, 10000D, 1D, "", "", False, "", SchemaInfo.PropType.Voltage, False, "")

        Public Overrides ReadOnly Property ObjectTypeName As String
            Get
                Return SimpleLocalization.L("Medium Voltage Generator (AC Source)", "Γεννήτρια Μέσης Τάσης (Πηγή AC)")
            End Get
        End Property

        Public Property Model() As DieselGeneratorModel
            Get
                Return _Model.Obj
            End Get
            Set(ByVal value As DieselGeneratorModel)
                _Model.Obj = value
            End Set
        End Property

        Public Function GetProductReferences() As IList(Of IProductReference) Implements IHasProductReferences.GetProductReferences
            Dim r As New List(Of IProductReference)
            ' Passes the _Model holder rather than the current Model value, so the reference is
            ' tied to this element's model slot.
            r.Add(New ProductReference(Me, Nothing, _Model))
            Return r
        End Function

        Public Overrides ReadOnly Property kVA() As Double
            Get
                If Me.Model IsNot Nothing Then
                    Return Me.Model.KVA
                Else
                    Return 0
                End If
            End Get
        End Property

        Public Overrides ReadOnly Property Attributes() As System.Collections.Generic.Dictionary(Of String, String)
            Get
                Dim r As New System.Collections.Generic.Dictionary(Of String, String)
                r.Add("ITEM_NO", Me.ShortName)
                ' The table voltage is in volts and is shown in kV, for example a RatedVoltage of
                ' 20000 gives "20kV". With no model the entry is empty.
                r.Add("VOLTAGE", If(Model IsNot Nothing, String.Format("{0:N0}kV", Model.GeneratorTable.RatedVoltage / 1000), ""))
                r.Add("VALUE", String.Format("{0:N0} kVA", kVA))
                Return r
            End Get
        End Property

        Public Overrides Property Phases As Integer
            Get
                If Model IsNot Nothing Then Return Model.GeneratorTable.Phases Else Return 3
            End Get
            Set(ByVal value As Integer)
                ' Any assignment throws, so the phase count can only change by assigning a
                ' different Model.
                Throw New System.Exception("Generator phases change through selecting different library object")
            End Set
        End Property

        Public Overrides ReadOnly Property OutputVoltage() As Double
            Get
                ' Scales by 1000 to give volts, for example 20 gives 20000 V. Changing the model
                ' does not affect this value.
                Return _ES.MediumVoltageULL * 1000           ' V
            End Get
        End Property

        Public Overrides ReadOnly Property Voltage As Double
            Get
                Return OutputVoltage
            End Get
        End Property

        Public Overrides ReadOnly Property NameWithData As String
            Get
                If Model IsNot Nothing Then
                    ' Uses Voltage, which is the settings-based output voltage, together with the
                    ' model rating, for example 20000 V and 500 kVA give "20 kV, Sn = 500 kVA"
                    ' after the short name.
                    Return String.Format("{0}, {1:N0} kV, Sn = {2:N0} kVA", ShortName, Voltage / 1000, Model.KVA)
                Else
                    Return ShortName
                End If
            End Get
        End Property

    End Class
End Namespace
