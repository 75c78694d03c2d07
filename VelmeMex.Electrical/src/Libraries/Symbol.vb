' Holds one drawing-symbol library entry: an identity Guid, a reference to its SymbolGroup, a
' block name, size, weight, power and placement settings, report flags, and one name in each of 21
' languages. Every value sits in a private wrapper field, and the matching property reads or
' writes that wrapper's Value. Name chooses among the per-language names using
' Application.Current.Language at the moment it is read, and both ToString and NameComparer depend
' on it. BlockFullPath joins the group's category folder and the block name into a .dwg path and
' resolves it through Application.Current.GetFile.
Imports System.Collections.Generic
Imports VelmeMex.Applications
Imports VelmeMex.Serialization
Imports VelmeMex.DataTypes
Imports VelmeMex.Models
Imports VelmeMex.Reports
Imports Infragistics.Win.UltraWinToolbars
Imports Infragistics.Win.UltraWinGrid
Imports VelmeMex.Graphs
Imports VelmeMex.Undo
Imports VelmeMex.WindowsForms.Infragistics
Imports VelmeMex.Drawings
Imports VelmeMex.Geometry

Namespace Libraries
    ''' <summary>
    ''' Implements the guid member of VelmeMex.DataTypes.ISerializable and ResourceFile of
    ''' IHasResources. Each public property maps onto exactly one private field, so adding a value
    ''' means adding both a wrapper field and a property that delegates to it.
    ''' </summary>
    Public Class Symbol
        Implements VelmeMex.DataTypes.ISerializable
        Implements IHasResources

#Region "Constructor"

        Public Sub New()
            ' Field initializers, including those for the name fields declared lower in the class,
            ' run as part of this constructor. Each instance therefore gets its own wrapper
            ' objects and a fresh Guid before any property can be read.
            MyBase.New()
        End Sub
#End Region

#Region "Input Parameters"
        ''' <summary>
        ''' Values are kept in TString, TDoubleU, TBoolean and TInteger wrappers rather than plain
        ''' fields. The properties below pass only the wrapper's Value in and out, so any further
        ''' settings given to these constructors stay with the wrapper.
        ''' </summary>
        Private _IEC_No As New TString("", True, "", "", "", SchemaInfo.PropType.String, "")
        ''' <summary>
        ''' A new Guid is generated for every instance. The guid setter can replace it, so an
        ''' object's identity is whatever was assigned last.
        ''' </summary>
        Private _GUID As Guid = Guid.NewGuid
        ''' <summary>
        ''' The group is held through an ObjectReference instead of a SymbolGroup field, and the
        ''' Group property casts it on each read.
        ''' </summary>
        Private _Group As ObjectReference = New ObjectReference
        Private _BlockName As New TString("", True, "", "", "", SchemaInfo.PropType.String, "")
        Private _DimensionWidth As New TDoubleU(0, -1, "", "N1")
        Private _DimensionHeight As New TDoubleU(0, -1, "", "N1")
        Private _DimensionDepth As New TDoubleU(0, -1, "", "N1")
        ''' <summary>
        ''' Weight is built with more constructor arguments than the plain dimension fields, so its
        ''' wrapper is configured differently from theirs.
        ''' </summary>
        Private _Weight As New TDoubleU(0, -1, "", "N2", 0.00, 100.00, 0.01)
        Private _BlockRX As New TDoubleU(0, -1, "", "N1")
        Private _BlockLX As New TDoubleU(0, -1, "", "N1")
        Private _BlockY As New TDoubleU(0, -1, "", "N1")
        Private _NoOfAttributes As New TDoubleU(0, -1, "", "")
        Private _Comments As New TString("", True, "", "", "", SchemaInfo.PropType.String, "")
        Private _Watt As New TDoubleU(0, -1, "", "", , , , "WATT")
        ''' <summary>
        ''' HeightAboveFloor and ConnectionHeight are built with identical argument lists, so the
        ''' two wrappers are configured the same way.
        ''' </summary>
        Private _HeightAboveFloor As New TDoubleU(0, -1, "", "N2", 0, 555, 0.1, , , True, , SchemaInfo.PropType.Double, True)
        Private _ConnectionHeight As New TDoubleU(0, -1, "", "N2", 0, 555, 0.1, , , True, , SchemaInfo.PropType.Double, True)
        Private _ShowInReport201 As New TBoolean(True, True, , , , SchemaInfo.PropType.Boolean, "YesNo")
        Private _IsOnSeparatePageForNetMetering As New TBoolean(False, True, , , , SchemaInfo.PropType.Boolean, "YesNo")
        Private _Report201Row As New TInteger(0)

        Private _IP As New TDoubleU(0, -1, "", "", , , , "IP")
        Private _AutoRotateOnWall As New TBoolean(False, True, , , , SchemaInfo.PropType.Boolean, "YesNo")

        Private _SnapOnWalls As New TBoolean(False, True, , , , SchemaInfo.PropType.Boolean, "YesNo")
        Private _SnapOnCables As New TBoolean(False, True, , , , SchemaInfo.PropType.Boolean, "YesNo")
#End Region

#Region "Output Parameters"
        ''' <summary>
        ''' Exposes the per-instance identity required by ISerializable. Reading it never generates
        ''' a new value; only construction does.
        ''' </summary>
        Public Property guid() As Guid Implements VelmeMex.DataTypes.ISerializable.guid
            Get
                Return _GUID
            End Get
            Set(ByVal Value As Guid)
                _GUID = Value
            End Set
        End Property

        ''' <summary>
        ''' Reading converts whatever the ObjectReference holds back to SymbolGroup with CType.
        ''' Writing stores the group object itself in the reference.
        ''' </summary>
        Public Property Group() As SymbolGroup
            Get
                Return CType(_Group.Obj, SymbolGroup)
            End Get
            Set(ByVal Value As SymbolGroup)
                _Group.Obj = Value
            End Set
        End Property

        Public Property IEC_No() As String
            Get
                Return _IEC_No.Value
            End Get
            Set(ByVal Value As String)
                _IEC_No.Value = Value
            End Set
        End Property


        Public Property BlockName() As String
            Get
                Return _BlockName.Value
            End Get
            Set(ByVal Value As String)
                _BlockName.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Builds the block file path from the group's category and BlockName, so Group and its
        ''' Category must be set before this is read. Reading it with no group assigned fails when
        ''' Group.Category is evaluated.
        ''' </summary>
        Public ReadOnly Property BlockFullPath() As String
            Get
                Dim Path As String = ""

                ' Group.Category is converted to Category to reach its ID. Several IDs can share
                ' one folder, as the combined case below shows.
                Select Case CType(Group.Category, Category).ID

                    Case Libraries.Symbols.CategoryIDs.Diagram_ElectricalSingleline
                        Path = "Blocks\ElectricalSingleline\"

                    Case Libraries.Symbols.CategoryIDs.Multiline
                        Path = "Blocks\ElectricalMultiline\"

                    Case Libraries.Symbols.CategoryIDs.Dimensioning
                        Path = "Blocks\PinakasDimensioning\"

                    ' The EIBA category and the power and communication layout categories all
                    ' resolve to the same ElectricalInstallation folder.
                    Case Libraries.Symbols.CategoryIDs.EIBA, Libraries.Symbols.CategoryIDs.Layout_ElectricalPower, Libraries.Symbols.CategoryIDs.Layout_ElectricalCommunication
                        Path = "Blocks\ElectricalInstallation\"

                    Case Libraries.Symbols.CategoryIDs.Layout_Sanitay
                        Path = "Blocks\Sanitary\"

                    Case Libraries.Symbols.CategoryIDs.Layout_FireProtection
                        Path = "Blocks\FireProtection\"

                    Case Libraries.Symbols.CategoryIDs.Layout_Furnitures
                        Path = "Blocks\Furnitures\"

                    Case Libraries.Symbols.CategoryIDs.Layout_Miscellaneous
                        Path = "Blocks\Miscellaneous\"

                End Select

                ' The path handed to GetFile has the form folder, block name, ".dwg". For example,
                ' the Multiline category with BlockName "Lamp1" gives
                ' "Blocks\ElectricalMultiline\Lamp1.dwg". A category with no case leaves Path
                ' empty, so only "Lamp1.dwg" is passed.
                Return Application.Current.GetFile(String.Format("{0}{1}.dwg", Path, BlockName))
            End Get
        End Property

        ''' <summary>
        ''' The dimension, block-offset, attribute-count, power and IP properties below all follow
        ''' one pattern: each one reads and writes the Double Value of its own TDoubleU wrapper,
        ''' with no conversion in the property.
        ''' </summary>
        Public Property DimensionWidth() As Double
            Get
                Return _DimensionWidth.Value
            End Get
            Set(ByVal Value As Double)
                _DimensionWidth.Value = Value
            End Set
        End Property

        Public Property DimensionHeight() As Double
            Get
                Return _DimensionHeight.Value
            End Get
            Set(ByVal Value As Double)
                _DimensionHeight.Value = Value
            End Set
        End Property

        Public Property DimensionDepth() As Double
            Get
                Return _DimensionDepth.Value
            End Get
            Set(ByVal Value As Double)
                _DimensionDepth.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The getter returns the stored value as a Double without narrowing it. A
        ''' weight set to 0.1 therefore reads back as 0.1.
        ''' </summary>
        Public Property Weight() As Double
            Get
                Return _Weight.Value
            End Get
            Set(ByVal Value As Double)
                _Weight.Value = Value
            End Set
        End Property

        Public Property BlockRX() As Double
            Get
                Return _BlockRX.Value
            End Get
            Set(ByVal Value As Double)
                _BlockRX.Value = Value
            End Set
        End Property

        Public Property BlockLX() As Double
            Get
                Return _BlockLX.Value
            End Get
            Set(ByVal Value As Double)
                _BlockLX.Value = Value
            End Set
        End Property

        Public Property BlockY() As Double
            Get
                Return _BlockY.Value
            End Get
            Set(ByVal Value As Double)
                _BlockY.Value = Value
            End Set
        End Property

        Public Property NoOfAttributes() As Double
            Get
                Return _NoOfAttributes.Value
            End Get
            Set(ByVal Value As Double)
                _NoOfAttributes.Value = Value
            End Set
        End Property

        Public Property Comments() As String
            Get
                Return _Comments.Value
            End Get
            Set(ByVal Value As String)
                _Comments.Value = Value
            End Set
        End Property

        Public Property Watt() As Double
            Get
                Return _Watt.Value
            End Get
            Set(ByVal Value As Double)
                _Watt.Value = Value
            End Set
        End Property

        Public Property HeightAboveFloor() As Double
            Get
                Return _HeightAboveFloor.Value
            End Get
            Set(ByVal Value As Double)
                _HeightAboveFloor.Value = Value
            End Set
        End Property

        Public Property ConnectionHeight() As Double
            Get
                Return _ConnectionHeight.Value
            End Get
            Set(ByVal Value As Double)
                _ConnectionHeight.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' ShowInReport201, IsOnSeparatePageForNetMetering and Report201Row are simple
        ''' pass-throughs to their wrappers. This class applies no rule linking the flag to the row
        ''' number.
        ''' </summary>
        Public Property ShowInReport201() As Boolean
            Get
                Return _ShowInReport201.Value
            End Get
            Set(ByVal Value As Boolean)
                _ShowInReport201.Value = Value
            End Set
        End Property

        Public Property IsOnSeparatePageForNetMetering() As Boolean
            Get
                Return _IsOnSeparatePageForNetMetering.Value
            End Get
            Set(ByVal Value As Boolean)
                _IsOnSeparatePageForNetMetering.Value = Value
            End Set
        End Property

        Public Property Report201Row() As Integer
            Get
                Return _Report201Row.Value
            End Get
            Set(ByVal Value As Integer)
                _Report201Row.Value = Value
            End Set
        End Property

        Public Property IP() As Double
            Get
                Return _IP.Value
            End Get
            Set(ByVal Value As Double)
                _IP.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' AutoRotateOnWall, SnapOnWalls and SnapOnCables are independent flags. Setting one does
        ''' not change the others.
        ''' </summary>
        Public Property AutoRotateOnWall() As Boolean
            Get
                Return _AutoRotateOnWall.Value
            End Get
            Set(ByVal Value As Boolean)
                _AutoRotateOnWall.Value = Value
            End Set
        End Property

        Public Property SnapOnWalls() As Boolean
            Get
                Return _SnapOnWalls.Value
            End Get
            Set(ByVal Value As Boolean)
                _SnapOnWalls.Value = Value
            End Set
        End Property

        Public Property SnapOnCables() As Boolean
            Get
                Return _SnapOnCables.Value
            End Get
            Set(ByVal Value As Boolean)
                _SnapOnCables.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' Returns the name for the current application language. The same symbol can therefore
        ''' display differently after the language changes, and an empty name for that language
        ''' gives an empty string here.
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Name
        End Function
#End Region

#Region "IHasResources Implementation"

        ''' <summary>
        ''' A fixed resource key that is the same for every Symbol instance. It is unrelated to the
        ''' per-language name fields that follow it.
        ''' </summary>
        ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
            Get
                Return "Electrical.LibraryObjects.Symbol"
            End Get
        End Property

        ''' <summary>
        ''' Each per-language property reads or writes only its own field. Name is the single place
        ''' where the current application language chooses among them.
        ''' </summary>
        Public Property NameGreek() As String
            Get
                Return _NameGreek.Value
            End Get
            Set(ByVal Value As String)
                _NameGreek.Value = Value
            End Set
        End Property

        Public Property NameCzech() As String
            Get
                Return _NameCzech.Value
            End Get
            Set(ByVal Value As String)
                _NameCzech.Value = Value
            End Set
        End Property

        Public Property NameDanish() As String
            Get
                Return _NameDanish.Value
            End Get
            Set(ByVal Value As String)
                _NameDanish.Value = Value
            End Set
        End Property

        Public Property NameDutch() As String
            Get
                Return _NameDutch.Value
            End Get
            Set(ByVal Value As String)
                _NameDutch.Value = Value
            End Set
        End Property

        Public Property NameEnglish() As String
            Get
                Return _NameEnglish.Value
            End Get
            Set(ByVal Value As String)
                _NameEnglish.Value = Value
            End Set
        End Property

        Public Property NameFinnish() As String
            Get
                Return _NameFinnish.Value
            End Get
            Set(ByVal Value As String)
                _NameFinnish.Value = Value
            End Set
        End Property

        Public Property NameFrench() As String
            Get
                Return _NameFrench.Value
            End Get
            Set(ByVal Value As String)
                _NameFrench.Value = Value
            End Set
        End Property

        Public Property NameGerman() As String
            Get
                Return _NameGerman.Value
            End Get
            Set(ByVal Value As String)
                _NameGerman.Value = Value
            End Set
        End Property

        Public Property NameHungarian() As String
            Get
                Return _NameHungarian.Value
            End Get
            Set(ByVal Value As String)
                _NameHungarian.Value = Value
            End Set
        End Property

        Public Property NameIcelandic() As String
            Get
                Return _NameIcelandic.Value
            End Get
            Set(ByVal Value As String)
                _NameIcelandic.Value = Value
            End Set
        End Property

        Public Property NameItalian() As String
            Get
                Return _NameItalian.Value
            End Get
            Set(ByVal Value As String)
                _NameItalian.Value = Value
            End Set
        End Property

        Public Property NameNorwegian() As String
            Get
                Return _NameNorwegian.Value
            End Get
            Set(ByVal Value As String)
                _NameNorwegian.Value = Value
            End Set
        End Property

        Public Property NamePolish() As String
            Get
                Return _NamePolish.Value
            End Get
            Set(ByVal Value As String)
                _NamePolish.Value = Value
            End Set
        End Property

        Public Property NamePortuguese() As String
            Get
                Return _NamePortuguese.Value
            End Get
            Set(ByVal Value As String)
                _NamePortuguese.Value = Value
            End Set
        End Property

        Public Property NameRomanian() As String
            Get
                Return _NameRomanian.Value
            End Get
            Set(ByVal Value As String)
                _NameRomanian.Value = Value
            End Set
        End Property

        Public Property NameRussian() As String
            Get
                Return _NameRussian.Value
            End Get
            Set(ByVal Value As String)
                _NameRussian.Value = Value
            End Set
        End Property

        Public Property NameSlovak() As String
            Get
                Return _NameSlovak.Value
            End Get
            Set(ByVal Value As String)
                _NameSlovak.Value = Value
            End Set
        End Property

        Public Property NameSlovenian() As String
            Get
                Return _NameSlovenian.Value
            End Get
            Set(ByVal Value As String)
                _NameSlovenian.Value = Value
            End Set
        End Property

        Public Property NameSpanish() As String
            Get
                Return _NameSpanish.Value
            End Get
            Set(ByVal Value As String)
                _NameSpanish.Value = Value
            End Set
        End Property

        Public Property NameSwedish() As String
            Get
                Return _NameSwedish.Value
            End Get
            Set(ByVal Value As String)
                _NameSwedish.Value = Value
            End Set
        End Property

        Public Property NameTurkish() As String
            Get
                Return _NameTurkish.Value
            End Get
            Set(ByVal Value As String)
                _NameTurkish.Value = Value
            End Set
        End Property

        ''' <summary>
        ''' The language is lowercased with ToLowerInvariant before matching, so "German" and
        ''' "GERMAN" both select NameGerman. Any language not listed, such as "japanese", falls back
        ''' to NameEnglish.
        ''' </summary>
        Public Property Name() As String
            Get
                Select Case Application.Current.Language.ToLowerInvariant
                    Case "greek" : Return NameGreek
                    Case "czech" : Return NameCzech
                    Case "danish" : Return NameDanish
                    Case "dutch" : Return NameDutch
                    Case "english" : Return NameEnglish
                    Case "finnish" : Return NameFinnish
                    Case "french" : Return NameFrench
                    Case "german" : Return NameGerman
                    Case "hungarian" : Return NameHungarian
                    Case "icelandic" : Return NameIcelandic
                    Case "italian" : Return NameItalian
                    Case "norwegian" : Return NameNorwegian
                    Case "polish" : Return NamePolish
                    Case "portuguese" : Return NamePortuguese
                    Case "romanian" : Return NameRomanian
                    Case "russian" : Return NameRussian
                    Case "slovak" : Return NameSlovak
                    Case "slovenian" : Return NameSlovenian
                    Case "spanish" : Return NameSpanish
                    Case "swedish" : Return NameSwedish
                    Case "turkish" : Return NameTurkish
                    ' The fallback returns English even when the English field is empty; no other
                    ' language is tried.
                    Case Else : Return NameEnglish
                End Select
            End Get
            Set(ByVal Value As String)

                ' Any language not listed here stores the value in NameEnglish, matching the
                ' getter's fallback.
                Select Case Application.Current.Language.ToLowerInvariant
                    Case "greek" : NameGreek = Value
                    Case "czech" : NameCzech = Value
                    Case "danish" : NameDanish = Value
                    Case "dutch" : NameDutch = Value
                    Case "english" : NameEnglish = Value
                    Case "finnish" : NameFinnish = Value
                    Case "french" : NameFrench = Value
                    Case "german" : NameGerman = Value
                    Case "hungarian" : NameHungarian = Value
                    Case "icelandic" : NameIcelandic = Value
                    Case "italian" : NameItalian = Value
                    Case "norwegian" : NameNorwegian = Value
                    Case "polish" : NamePolish = Value
                    Case "portuguese" : NamePortuguese = Value
                    Case "romanian" : NameRomanian = Value
                    Case "russian" : NameRussian = Value
                    Case "slovak" : NameSlovak = Value
                    Case "slovenian" : NameSlovenian = Value
                    Case "spanish" : NameSpanish = Value
                    Case "swedish" : NameSwedish = Value
                    Case "turkish" : NameTurkish = Value
                    Case Else : NameEnglish = Value
                End Select

            End Set
        End Property

        ''' <summary>
        ''' These fields are declared after the properties that use them. VB allows that, and their
        ''' initializers still run during construction like the fields at the top of the class. All
        ''' of them share one wrapper configuration.
        ''' </summary>
        Private _NameGreek As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameEnglish As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameCzech As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameDanish As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameDutch As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameFinnish As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameFrench As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameGerman As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameHungarian As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameIcelandic As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameItalian As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameNorwegian As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NamePolish As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NamePortuguese As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameRomanian As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameRussian As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameSlovak As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameSlovenian As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameSpanish As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameSwedish As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)
        Private _NameTurkish As New TString("", True, , , "Cat_DeveloperOnly", SchemaInfo.PropType.String)

#End Region

#Region "IComparer Implementations"

        ''' <summary>
        ''' Orders symbols by Name, so the sort order depends on the application language when the
        ''' sort runs. Sorting the same list again under another language can reorder it.
        ''' </summary>
        Public Class NameComparer
            Implements IComparer(Of Symbol)

            Public Overloads Function Compare(ByVal x As Symbol, ByVal y As Symbol) As Integer Implements IComparer(Of Symbol).Compare
                ' Uses String.CompareTo, which compares using the current culture rather than
                ' ordinal order. Because x.Name is read directly, x must not be Nothing.
                Return x.Name.CompareTo(y.Name)
            End Function
        End Class

#End Region

    End Class


End Namespace
