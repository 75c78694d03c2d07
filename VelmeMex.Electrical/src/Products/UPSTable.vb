Option Explicit On
Option Strict On
Option Infer Off

Imports VelmeMex.DataTypes
Imports VelmeMex.Geometry
Imports VelmeMex.Drawings
Imports VectorDraw.Geometry

Namespace Products

    ''' <summary>
    ''' UPS model table.
    ''' </summary>
    Public Class UPSTable
        Inherits VelmeMex.Products.ModelTable
#Region "Constructors"

        ''' <summary>
        ''' Default constructor.
        ''' </summary>
        Sub New()
            MyBase.New()
        End Sub

        ''' <summary>
        ''' Creates a table with it's name.
        ''' </summary>
        ''' <param name="Name">Name</param>
        Sub New(Name As String)
            MyBase.New(Name)
        End Sub

#End Region

#Region "Properties"

        ''' <summary>
        ''' Phases: 1 | 3
        ''' </summary>

        Private _Phases As New VelmeMex.DataTypes.TInteger(3, , , , , , , " ", , "Cat_Specific")
        Public Property Phases As Integer
            Get
                Return _Phases.Value
            End Get
            Set(ByVal Value As Integer)
                _Phases.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Rated Voltage in [V].
        ''' </summary>
        Private _RatedVoltage As New VelmeMex.DataTypes.TDoubleU(400, UnitTypes.Voltage, "Un", "N0", , , , , , , "Cat_Specific")
        Public Property RatedVoltage As Double
            Get
                Return _RatedVoltage.Value
            End Get
            Set(ByVal Value As Double)
                _RatedVoltage.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' File name of block to be used in IEC technical symbols.
        ''' </summary>
        Private _BlockIEC As New VelmeMex.DataTypes.TString("UPS3P1L_I.DWG", , , , "Cat_Specific")
        Public Property BlockIEC As String
            Get
                ' VB's string equality treats Nothing as equal to "", so a null or empty stored
                ' value both fall back to the default block file.
                Return If(_BlockIEC.Value = "", "UPS3P1L_I.DWG", _BlockIEC.Value)
            End Get
            Set(ByVal Value As String)
                _BlockIEC.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Model with specific VA
        ''' </summary>
        Default Public ReadOnly Property ModelBy(KVA As Double) As UPSModel
            Get
                For Each m As UPSModel In Models
                    ' Both sides are rounded to 4 decimals, so 10.00001 matches 10.0. This is
                    ' rounding, not a tolerance: 10.00004 and 10.00006 become 10.0000 and 10.0001
                    ' and do not match. When several models share a power, the first in table
                    ' order wins.
                    If System.Math.Round(m.KVA, 4) = System.Math.Round(KVA, 4) Then Return m
                Next
                ' Nothing when no model matches, so callers must check before use.
                Return Nothing
            End Get
        End Property
#End Region

#Region "Overrides"

        ''' <summary>
        ''' Returns model main panel key.
        ''' </summary>
        Public Overrides ReadOnly Property ModelMainPanelKey As String
            Get
                ' The key is the type name of the panel that GetModelMainPanel creates, so the two
                ' stay in step when that class is renamed.
                Return GetType(UI.pnlElectricalModels).Name
            End Get
        End Property

        ''' <summary>
        ''' Creates model main panel.
        ''' </summary>
        Public Overrides Function GetModelMainPanel(pnl As VelmeMex.Products.UI.IProductsContainer) As VelmeMex.Products.UI.IModelMainPanel
            Return New UI.pnlElectricalModels(pnl)
        End Function

        ''' <summary>
        ''' Returns table's grid columns.
        ''' </summary>
        Public Overrides ReadOnly Property TableVisibleProperties As System.Collections.Generic.List(Of String)
            Get
                Dim s As New List(Of String)
                ' Base columns come first; the UPS-specific ones follow them. The strings name the
                ' properties declared above and must follow any rename.
                s.AddRange(MyBase.TableVisibleProperties)
                s.AddRange(New String() {"Phases", "RatedVoltage", "BlockIEC"})
                Return s
            End Get
        End Property

        ''' <summary>
        ''' Returns visible model properties in locator's grid.
        ''' </summary>
        Public Overrides ReadOnly Property ModelVisibleProperties As System.Collections.Generic.List(Of String)
            Get
                Dim s As List(Of String) = MyBase.ModelVisibleProperties
                ' The insert index 3 requires the base list to hold at least 3 entries, otherwise
                ' InsertRange throws ArgumentOutOfRangeException.
                s.InsertRange(3, {"KVA", "Weight", "Length", "Width", "Height"})
                Return s
            End Get
        End Property

        ''' <summary>
        ''' Returns model properties grouped by category.
        ''' </summary>
        Public Overrides ReadOnly Property ModelGroupProperties As System.Collections.Generic.List(Of VelmeMex.TSystem.Triple(Of String, String(), System.Drawing.Color))
            Get
                Dim s As New List(Of VelmeMex.TSystem.Triple(Of String, String(), System.Drawing.Color))
                ' The first group mixes identity columns with KVA and Weight; the dimension
                ' columns go in a separate group.
                s.Add(New VelmeMex.TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupModels", New String() {"Name", "CatalogueNo", "ProductDataSheet", "UNBOUND_PDFButton", "UNBOUND_GSearch", "KVA", "Weight"}, System.Drawing.Color.WhiteSmoke))
                s.Add(New VelmeMex.TSystem.Triple(Of String, String(), System.Drawing.Color)("GridGroupDimensions", New String() {"Length", "Width", "Height"}, System.Drawing.Color.Azure))
                Return s
            End Get
        End Property

#End Region

#Region "Methods"

        ''' <summary>
        ''' Returns all UPS models in table.
        ''' </summary>
        Public ReadOnly Property UPSModels As List(Of UPSModel)
            Get
                ' Cast throws InvalidCastException if any entry is not a UPSModel. A new list is
                ' built on each call, so changing it leaves the table untouched.
                Return Models.Cast(Of UPSModel)().ToList()
            End Get
        End Property

        ''' <summary>
        ''' Returns the first model of at least [10 kVA] if exists, otherwise the last model.
        ''' </summary>
        Public Overrides Function GetDefaultModel() As VelmeMex.Products.Model
            ' This picks the first match in table order, not the smallest power of at least 10.
            ' With models of 5, 15 and 12 kVA it returns 15.
            Dim m As UPSModel = UPSModels.FirstOrDefault(Function(m1) m1.KVA >= 10.0)
            ' On an empty table Nothing is returned.
            Return (If(m Is Nothing, UPSModels.LastOrDefault(), m))
        End Function

#End Region

    End Class

End Namespace
