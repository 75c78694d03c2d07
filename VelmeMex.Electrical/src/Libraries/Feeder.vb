' Describes one library feeder: a code, a feed code, a name in each of 21 languages, tender
' details, a category and an ordered list of material GUID strings. Name reads or writes the
' per-language field that matches the application's current language. Materials are stored only as
' GUID text and resolved on demand against SwitchgearMaterials.SharedLib; GUIDs that resolve to
' nothing are dropped. Two comparisons exist: IsSame (and the default property) compares the
' stored GUID strings, while HasSameMaterials compares the resolved materials, so they can
' disagree.
Imports System.Collections.Generic
Imports VelmeMex.Applications
Imports VelmeMex.DataTypes
Imports VelmeMex.Localization
Imports VelmeMex.TSystem.ComponentModel

Namespace Libraries
    Public Class Feeder : Implements ISerializable, IHasResources

#Region " DECLARATIONS "

        ''' <summary>
        ''' Each new instance gets a fresh identity; the guid setter lets a stored identity replace
        ''' it.
        ''' </summary>
        Private _GUID As Guid = Guid.NewGuid
        Private _Code As TString = New TString("")
        Private _FeedCode As TString = New TString("")
        ''' <summary>
        ''' Greek and English names carry "Cat_GeneralData" as their last argument, while every
        ''' other language carries "Cat_DeveloperOnly".
        ''' </summary>
        Private _NameGreek As TString = New TString("Ονομα υλικού", True, , , "Cat_GeneralData")
        Private _NameEnglish As TString = New TString("English feeder name", True, , , "Cat_GeneralData")
        Private _NameCzech As TString = New TString("Czech feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameDanish As TString = New TString("Danish feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameDutch As TString = New TString("Dutch feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameFinnish As TString = New TString("Finnish feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameFrench As TString = New TString("French feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameGerman As TString = New TString("German feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameHungarian As TString = New TString("Hungarian feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameIcelandic As TString = New TString("Icelandic feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameItalian As TString = New TString("Italian feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameNorwegian As TString = New TString("Norwegian feeder name", True, , , "Cat_DeveloperOnly")
        Private _NamePolish As TString = New TString("Polish feeder name", True, , , "Cat_DeveloperOnly")
        Private _NamePortuguese As TString = New TString("Portuguese feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameRomanian As TString = New TString("Romanian feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameRussian As TString = New TString("Russian feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameSlovak As TString = New TString("Slovac feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameSlovenian As TString = New TString("Slovenian feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameSpanish As TString = New TString("Spanish feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameSwedish As TString = New TString("Swedish feeder name", True, , , "Cat_DeveloperOnly")
        Private _NameTurkish As TString = New TString("Turkish feeder name", True, , , "Cat_DeveloperOnly")
        ''' <summary>
        ''' MadeBy, CreateDate and Comments are marked as tender data.
        ''' </summary>
        Private _MadeBy As TString = New TString("")      'Tender
        Private _CreateDate As TDate = New TDate(Nothing)   'Tender
        Private _Comments As TString = New TString("")      'Tender
        Private _FeedCirNo As TString = New TString("")    'NET
        ''' <summary>
        ''' The category is held through an ObjectReference and cast back to FeederCategory by the
        ''' Category property.
        ''' </summary>
        Private _Category As New ObjectReference
        ''' <summary>
        ''' Material GUIDs as strings, in insertion order; both comparisons below depend on this
        ''' order.
        ''' </summary>
        Private _Materials As New TList(Of String)
        Private _NameSchema As SchemaInfo = SchemaInfo.GetSchemaInfo(Me, "", "", Decimal.MinValue, Decimal.MaxValue, 1D, "", "", False, "Cat_GeneralData")

        '' ResourceFile
        <DebuggerBrowsable(DebuggerBrowsableState.Never)>
        Private _ResourceFile As String = "Electrical.LibraryObjects.Feeder"

#End Region

#Region "OPERATORS"
        ''' <summary>
        ''' Name follows the current language, so the text changes with it. For example, Code "F1"
        ''' and English name "Main" under English give "F1 , Main".
        ''' </summary>
        Public Overrides Function ToString() As String
            Return Me.Code & " , " & Me.Name
        End Function

#End Region


#Region " PROPERTIES "


        ''' <summary>
        ''' Identity used by ISerializable; the setter overwrites the GUID made at construction.
        ''' </summary>
        Public Shadows Property guid() As Guid Implements ISerializable.guid
            Get
                Return Me._GUID
            End Get
            Set(ByVal Value As Guid)
                Me._GUID = Value
            End Set
        End Property

        Public Property Code() As String
            Get
                Return Me._Code.Value
            End Get
            Set(ByVal Value As String)
                Me._Code.Value = Value
            End Set
        End Property
        Public Property FeedCode() As String
            Get
                Return Me._FeedCode.Value
            End Get
            Set(ByVal Value As String)
                Me._FeedCode.Value = Value
            End Set
        End Property
        ''' <summary>
        ''' The language string is lowercased before matching, so "German" and "GERMAN" both pick
        ''' the German name.
        ''' </summary>
        Public Property Name() As String
            Get
                Select Case Application.Current.Language.ToLowerInvariant()
                    Case "greek" : Return Me.NameGreek
                    Case "czech" : Return Me.NameCzech
                    Case "danish" : Return Me.NameDanish
                    Case "dutch" : Return Me.NameDutch
                    Case "english" : Return Me.NameEnglish
                    Case "finnish" : Return Me.NameFinnish
                    Case "french" : Return Me.NameFrench
                    Case "german" : Return Me.NameGerman
                    Case "hungarian" : Return Me.NameHungarian
                    Case "icelandic" : Return Me.NameIcelandic
                    Case "italian" : Return Me.NameItalian
                    Case "norwegian" : Return Me.NameNorwegian
                    Case "polish" : Return Me.NamePolish
                    Case "portuguese" : Return Me.NamePortuguese
                    Case "romanian" : Return Me.NameRomanian
                    Case "russian" : Return Me.NameRussian
                    Case "slovak" : Return Me.NameSlovak
                    Case "slovenian" : Return Me.NameSlovenian
                    Case "spanish" : Return Me.NameSpanish
                    Case "swedish" : Return Me.NameSwedish
                    Case "turkish" : Return Me.NameTurkish
                    ' Any language outside the list, including an empty string, reads the English
                    ' name.
                    Case Else : Return Me.NameEnglish
                End Select
            End Get
            Set(ByVal Value As String)
                ' Writing under an unlisted language sets the English name, which the getter reads.
                Select Case Application.Current.Language.ToLowerInvariant()
                    Case "greek" : Me.NameGreek = Value
                    Case "czech" : Me.NameCzech = Value
                    Case "danish" : Me.NameDanish = Value
                    Case "dutch" : Me.NameDutch = Value
                    Case "english" : Me.NameEnglish = Value
                    Case "finnish" : Me.NameFinnish = Value
                    Case "french" : Me.NameFrench = Value
                    Case "german" : Me.NameGerman = Value
                    Case "hungarian" : Me.NameHungarian = Value
                    Case "icelandic" : Me.NameIcelandic = Value
                    Case "italian" : Me.NameItalian = Value
                    Case "norwegian" : Me.NameNorwegian = Value
                    Case "polish" : Me.NamePolish = Value
                    Case "portuguese" : Me.NamePortuguese = Value
                    Case "romanian" : Me.NameRomanian = Value
                    Case "russian" : Me.NameRussian = Value
                    Case "slovak" : Me.NameSlovak = Value
                    Case "slovenian" : Me.NameSlovenian = Value
                    Case "spanish" : Me.NameSpanish = Value
                    Case "swedish" : Me.NameSwedish = Value
                    Case "turkish" : Me.NameTurkish = Value
                    Case Else : Me.NameEnglish = Value
                End Select
            End Set
        End Property
        ''' <summary>
        ''' The per-language properties read and write their own field regardless of the current
        ''' language, so every translation can be filled in without switching language.
        ''' </summary>
        Public Property NameGreek() As String
            Get
                Return Me._NameGreek.Value
            End Get
            Set(ByVal Value As String)
                Me._NameGreek.Value = Value
            End Set
        End Property
        Public Property NameCzech() As String
            Get
                Return Me._NameCzech.Value
            End Get
            Set(ByVal Value As String)
                Me._NameCzech.Value = Value
            End Set
        End Property
        Public Property NameDanish() As String
            Get
                Return Me._NameDanish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameDanish.Value = Value
            End Set
        End Property
        Public Property NameDutch() As String
            Get
                Return Me._NameDutch.Value
            End Get
            Set(ByVal Value As String)
                Me._NameDutch.Value = Value
            End Set
        End Property
        Public Property NameEnglish() As String
            Get
                Return Me._NameEnglish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameEnglish.Value = Value
            End Set
        End Property
        Public Property NameFinnish() As String
            Get
                Return Me._NameFinnish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameFinnish.Value = Value
            End Set
        End Property
        Public Property NameFrench() As String
            Get
                Return Me._NameFrench.Value
            End Get
            Set(ByVal Value As String)
                Me._NameFrench.Value = Value
            End Set
        End Property
        Public Property NameGerman() As String
            Get
                Return Me._NameGerman.Value
            End Get
            Set(ByVal Value As String)
                Me._NameGerman.Value = Value
            End Set
        End Property
        Public Property NameHungarian() As String
            Get
                Return Me._NameHungarian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameHungarian.Value = Value
            End Set
        End Property
        Public Property NameIcelandic() As String
            Get
                Return Me._NameIcelandic.Value
            End Get
            Set(ByVal Value As String)
                Me._NameIcelandic.Value = Value
            End Set
        End Property
        Public Property NameItalian() As String
            Get
                Return Me._NameItalian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameItalian.Value = Value
            End Set
        End Property
        Public Property NameNorwegian() As String
            Get
                Return Me._NameNorwegian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameNorwegian.Value = Value
            End Set
        End Property
        Public Property NamePolish() As String
            Get
                Return Me._NamePolish.Value
            End Get
            Set(ByVal Value As String)
                Me._NamePolish.Value = Value
            End Set
        End Property
        Public Property NamePortuguese() As String
            Get
                Return Me._NamePortuguese.Value
            End Get
            Set(ByVal Value As String)
                Me._NamePortuguese.Value = Value
            End Set
        End Property
        Public Property NameRomanian() As String
            Get
                Return Me._NameRomanian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameRomanian.Value = Value
            End Set
        End Property
        Public Property NameRussian() As String
            Get
                Return Me._NameRussian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameRussian.Value = Value
            End Set
        End Property
        Public Property NameSlovak() As String
            Get
                Return Me._NameSlovak.Value
            End Get
            Set(ByVal Value As String)
                Me._NameSlovak.Value = Value
            End Set
        End Property
        Public Property NameSlovenian() As String
            Get
                Return Me._NameSlovenian.Value
            End Get
            Set(ByVal Value As String)
                Me._NameSlovenian.Value = Value
            End Set
        End Property
        Public Property NameSpanish() As String
            Get
                Return Me._NameSpanish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameSpanish.Value = Value
            End Set
        End Property
        Public Property NameSwedish() As String
            Get
                Return Me._NameSwedish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameSwedish.Value = Value
            End Set
        End Property
        Public Property NameTurkish() As String
            Get
                Return Me._NameTurkish.Value
            End Get
            Set(ByVal Value As String)
                Me._NameTurkish.Value = Value
            End Set
        End Property
        Public Property MadeBy() As String
            Get
                Return Me._MadeBy.Value
            End Get
            Set(ByVal Value As String)
                Me._MadeBy.Value = Value
            End Set
        End Property
        ''' <summary>
        ''' Holds whatever TDate was built from Nothing until a date is assigned.
        ''' </summary>
        Public Property CreateDate() As Date
            Get
                Return Me._CreateDate.Value
            End Get
            Set(ByVal Value As Date)
                Me._CreateDate.Value = Value
            End Set
        End Property
        Public Property Comments() As String
            Get
                Return Me._Comments.Value
            End Get
            Set(ByVal Value As String)
                Me._Comments.Value = Value
            End Set
        End Property
        Public Property FeedCirNo() As String
            Get
                Return Me._FeedCirNo.Value
            End Get
            Set(ByVal value As String)
                Me._FeedCirNo.Value = value
            End Set
        End Property

        ''' <summary>
        ''' DirectCast fails with an InvalidCastException if the reference holds something other
        ''' than a FeederCategory.
        ''' </summary>
        Public Property Category As FeederCategory
            Get
                Return DirectCast(_Category.Obj, FeederCategory)
            End Get
            Set(value As FeederCategory)
                _Category.Obj = value
            End Set
        End Property

        ''' <summary>
        ''' Returns the live list, so callers can add entries directly, bypassing AddMaterial's
        ''' Nothing check. Each entry must be valid GUID text, because GetMaterials passes it to New
        ''' Guid, which throws a FormatException on malformed strings.
        ''' </summary>
        Public ReadOnly Property MaterialGUIDs As ExtendedList(Of String)
            Get
                Return Me._Materials
            End Get
        End Property

        ''' <summary>
        ''' True when the other feeder is made of the same materials in the same order, whatever
        ''' its code and name: a duplicate within a category.
        ''' </summary>
        ''' <summary>True when the other feeder has the same materials: F(other) reads as IsSame(other).</summary>
        Default Public ReadOnly Property SameAs(other As Feeder) As Boolean
            Get
                Return IsSame(other)
            End Get
        End Property

        ''' <summary>
        ''' Compares stored GUID strings only, without resolving them, so unknown materials still
        ''' count.
        ''' </summary>
        Public Function IsSame(other As Feeder) As Boolean
            ' A missing feeder is never the same, so no exception is raised.
            If other Is Nothing Then Return False
            ' Both sides are lowercased and compared element by element, so count, order and text
            ' must match. For example, ["A1..."] against ["a1..."] is True, [a, b] against [b, a]
            ' is False, and two empty lists are True.
            Return MaterialGUIDs.Select(Function(g) g.ToLowerInvariant).SequenceEqual(other.MaterialGUIDs.Select(Function(g) g.ToLowerInvariant))
        End Function

        ''' <summary>
        ''' Appends a library material to the feeder by its GUID; a material without library entry
        ''' (Nothing) is skipped.
        ''' </summary>
        Public Sub AddMaterial(material As Material)
            ' Nothing is ignored, so the list never gets an empty entry from this path.
            If material Is Nothing Then Return
            ' Guid.ToString gives the lowercase hyphenated form. Entries added in other casing
            ' through MaterialGUIDs still match in IsSame because it lowercases both sides.
            Me._Materials.Add(material.guid.ToString)
        End Sub

        ''' <summary>
        ''' Each read rebuilds a new array from the shared library, so it reflects the library's
        ''' current contents and costs one lookup per GUID.
        ''' </summary>
        Public ReadOnly Property GetMaterials() As Material()
            Get
                Dim materials As New List(Of Material)
                For Each materialGUID As String In MaterialGUIDs
                    ' Malformed GUID text throws here, since New Guid cannot parse it.
                    Dim foundMaterial As Material = SwitchgearMaterials.SharedLib.GetMaterial(New Guid(materialGUID))
                    ' GUIDs with no material in the shared library are skipped, so the array can
                    ' be shorter than MaterialGUIDs. For example, three GUIDs with one unknown
                    ' give two materials.
                    If foundMaterial IsNot Nothing Then materials.Add(foundMaterial)
                Next

                Return materials.ToArray()
            End Get
        End Property

        ''' <summary>
        ''' True as soon as any resolved material has the low-voltage surge protection application
        ''' field. Unresolved GUIDs are never checked, and a feeder without materials gives False.
        ''' </summary>
        Public ReadOnly Property ContainsSPD() As Boolean
            Get
                For Each item As Material In Me.GetMaterials
                    If item.ApplicationField = Material.ApplicationsField.LowVoltageSurgeProtectionDevice Then Return True
                Next
                Return False
            End Get
        End Property

#End Region

#Region " METHODS "

#End Region
        ''' <summary>
        ''' Name of the resource set used by IHasResources consumers for this type.
        ''' </summary>
        Public ReadOnly Property ResourceFile() As String Implements IHasResources.ResourceFile
            Get
                Return _ResourceFile
            End Get
        End Property

        ''' <summary>
        ''' Compares resolved materials, so GUIDs missing from the shared library are ignored on
        ''' both sides. For example, [a, x] with x unknown against [a] gives True here, while IsSame
        ''' gives False.
        ''' </summary>
        Public ReadOnly Property HasSameMaterials(ByVal OtherFeeder As Feeder) As Boolean
            Get
                ' OtherFeeder must not be Nothing, since its GetMaterials is called without a
                ' check.
                Dim otherMaterials As Material() = OtherFeeder.GetMaterials
                Dim ownMaterials As Material() = Me.GetMaterials
                ' A different resolved count ends the comparison before any element is compared.
                If Not otherMaterials.Length = ownMaterials.Length Then
                    Return False
                Else
                    For i As Integer = 0 To Me.GetMaterials.Length - 1
                        ' Position matters: the same materials in a different order give False.
                        ' Each pair is compared with Material.Equals.
                        If Not otherMaterials(i).Equals(ownMaterials(i)) Then Return False
                    Next
                    Return True
                End If
            End Get
        End Property
    End Class


End Namespace
