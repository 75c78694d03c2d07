' Keeps a library of feeder categories, each holding its feeders, along with a list of favorite
' feeders, and offers lookups over them. SharedLib creates one instance of the Velmemex library
' type the first time it is called. A user library is seeded from that instance when its file does
' not exist yet. After loading, a user library gets category IDs, default material GUIDs and motor
' starters copied onto it from the shared categories with the same name. Lookups build fresh lists
' from the categories on each call and return Nothing when nothing matches. Categories and feeders
' can also be filled from a DataSet read by table and column name.
Imports System.Data.SqlClient
Imports System.IO
Imports VectorDraw.Geometry
Imports VectorDraw.Professional.vdPrimaries
Imports vdFramedControl.vdFramedControl
Imports VelmeMex.Models
Imports VelmeMex.TSystem.ComponentModel
Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Electrical.Elements

Namespace Libraries

    Public Class Feeders : Inherits VelmeMex.Libraries.ObjectLibrary
        ''' <summary>
        ''' Categories own their feeders, so every feeder lookup below walks this list.
        ''' </summary>
        Private _FeederCategories As New TList(Of FeederCategory)
        ''' <summary>
        ''' Favorites are only reachable on non-Velmemex libraries; see IsFeederFavorite and
        ''' GetFeederFavorite.
        ''' </summary>
        Private _Favorites As New TList(Of Favorite(Of Feeder))
        ''' <summary>
        ''' Lazily set by SharedLib and reused for the rest of the process.
        ''' </summary>
        Private Shared _SharedLib As Feeders

#Region "Constructors"

        Public Sub New(ByVal type As LibraryType, Optional ByVal AltPath As String = Nothing)
            MyBase.New(type)
            ' Without AltPath the file is "feeders.lib" in the folder for this library type;
            ' AltPath is used as given.
            If AltPath Is Nothing Then
                Dim Filename As String = "feeders.lib"
                MyBase.Filename = System.IO.Path.Combine(LibraryFolder(MyBase.Type), Filename)
            Else
                MyBase.Filename = AltPath
            End If
            ' Only a User library with no file yet is seeded. The copy skips default material
            ' GUIDs and the motor starter, which the sync below fills in. Insert(0, ...) reverses
            ' the order, so shared categories A, B, C become C, B, A.
            If Not IO.File.Exists(MyBase.Filename) AndAlso type = LibraryType.User Then
                For Each cat In Feeders.SharedLib.FeederCategories
                    Dim new_cat As New FeederCategory
                    With new_cat
                        .ID = cat.ID
                        .Name = cat.Name
                        .NameEnglish = cat.NameEnglish
                        .Phases = cat.Phases
                        .Prefix = cat.Prefix
                        .Type = cat.Type
                        .VoltageCategory = cat.VoltageCategory
                    End With
                    _FeederCategories.Insert(0, new_cat)
                Next
                ' Writes the seeded categories to the file so that the Open below finds them.
                Save()
            End If
            ' Cleared so the seeded entries are not kept alongside what Open loads from the file.
            _FeederCategories.Clear()
            Dim opened As Boolean = False
            ' Any failure in Open is swallowed and leaves opened False, so the Save after the sync
            ' is skipped and the file that failed to load is not rewritten.
            Try
                Open(Me)
                opened = True
            Catch ex As System.Exception
            End Try

            ' Categories are matched by Name. The first user category with the same name as a
            ' shared one takes its ID, default materials and motor starter. User categories with
            ' no shared match keep their own values.
            If type = LibraryType.User Then
                For Each cat In Feeders.SharedLib.FeederCategories
                    For Each UsrCat In _FeederCategories
                        If cat.Name = UsrCat.Name Then
                            UsrCat.ID = cat.ID
                            UsrCat.DefaultFeederMaterialGUIDs.Clear()
                            UsrCat.DefaultFeederMaterialGUIDs.AddRange(cat.DefaultFeederMaterialGUIDs)
                            UsrCat.MotorStarter = cat.MotorStarter
                            Exit For
                        End If
                    Next
                Next
                If opened Then Me.Save()
            End If

        End Sub
        ''' <summary>
        ''' Builds a User library in memory only, with no filename, Open or Save. Unlike the other
        ''' constructor, its sync does not copy MotorStarter.
        ''' </summary>
        Public Sub New()
            MyBase.New(LibraryType.User)
            For Each cat In Feeders.SharedLib.FeederCategories
                Dim new_cat As New FeederCategory
                With new_cat
                    .ID = cat.ID
                    .Name = cat.Name
                    .NameEnglish = cat.NameEnglish
                    .Phases = cat.Phases
                    .Prefix = cat.Prefix
                    .Type = cat.Type
                    .VoltageCategory = cat.VoltageCategory
                End With
                _FeederCategories.Insert(0, new_cat)
            Next
            For Each cat In Feeders.SharedLib.FeederCategories
                For Each UsrCat In _FeederCategories
                    If cat.Name = UsrCat.Name Then
                        UsrCat.ID = cat.ID
                        UsrCat.DefaultFeederMaterialGUIDs.Clear()
                        UsrCat.DefaultFeederMaterialGUIDs.AddRange(cat.DefaultFeederMaterialGUIDs)
                        Exit For
                    End If
                Next
            Next
        End Sub

#End Region

#Region "Properties"

        Public ReadOnly Property FeederCategories() As ExtendedList(Of FeederCategory)
            Get
                Return _FeederCategories
            End Get
        End Property

        Public ReadOnly Property Favorites() As ExtendedList(Of Favorite(Of Feeder))
            Get
                Return _Favorites
            End Get
        End Property

        ''' <summary>
        ''' Creating the Velmemex instance never enters the User-only branches of the constructor,
        ''' so it does not call back into SharedLib.
        ''' </summary>
        Public Shared Function SharedLib() As Feeders
            If _SharedLib Is Nothing Then
                _SharedLib = New Feeders(LibraryType.Velmemex, Nothing)
            End If
            Return _SharedLib
        End Function

#End Region

#Region "Methods"

        ''' <summary>
        ''' Only User libraries are processed. A Velmemex favorite is re-linked by comparing its
        ''' ReferenceGuid with the feeder GUID as strings. Favorites of other library types keep
        ''' whatever Reference they already hold.
        ''' </summary>
        Public Sub ResolveFavorites(ByVal LibVelmemex As Feeders)
            If Me.Type = LibraryType.User Then
                Dim removeList As New List(Of Favorite(Of Feeder))
                For Each fav As Favorite(Of Feeder) In _Favorites
                    If fav.LibType = LibraryType.Velmemex Then
                        Dim fc As Feeder = LibVelmemex.GetFeeders.GetItem(Function(c) c.guid.ToString = fav.ReferenceGuid)
                        If fc IsNot Nothing Then
                            fav.Reference = fc
                        End If
                    End If
                    ' Any favorite still without a Reference is dropped. Drops are collected first
                    ' and removed after the loop so the list is not changed while it is being
                    ' enumerated.
                    If fav.Reference Is Nothing Then
                        removeList.Add(fav)
                    End If
                Next
                For Each fav In removeList
                    _Favorites.Remove(fav)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Returns a new list on each call, filtered with Equals on the voltage category and sorted
        ''' by ID ascending. The list is empty when nothing matches.
        ''' </summary>
        Default Public ReadOnly Property GetFeederCategories(ByVal VolageCategory As Category) As ExtendedList(Of FeederCategory)
            Get
                Dim cats As New ExtendedList(Of FeederCategory)
                For Each cat In _FeederCategories
                    If cat.VoltageCategory.Equals(VolageCategory) Then
                        cats.Add(cat)
                    End If
                Next
                cats.Sort("ID", ComponentModel.ListSortDirection.Ascending)
                Return cats
            End Get
        End Property
        ''' <summary>
        ''' Linear scan that returns the first category with this ID, or Nothing.
        ''' </summary>
        Public ReadOnly Property GetFeederCategory(ByVal ID As Integer) As FeederCategory
            Get
                For Each VC As FeederCategory In _FeederCategories
                    If VC.ID = ID Then
                        Return VC
                    End If
                Next
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property GetFeederCategory(ByVal VC As CategoryMultilingual, ByVal FeederType As FeederCategory.Types, ByVal Phases As Integer, Optional ByVal MotorStarter As Starters = Starters.DOL) As FeederCategory
            Get
                For Each cat As FeederCategory In _FeederCategories
                    ' The voltage category is compared by reference with Is, so an equal but
                    ' separate instance does not match. MotorStarter is checked only for Motors;
                    ' for other types it is ignored. With Motors and the default DOL, a category
                    ' whose starter is not DOL is skipped.
                    If VC Is cat.VoltageCategory AndAlso FeederType = cat.Type AndAlso Phases = cat.Phases Then
                        If FeederType = FeederCategory.Types.Motors Then
                            If MotorStarter = cat.MotorStarter Then
                                Return cat
                            End If
                        Else
                            Return cat
                        End If
                    Else

                    End If
                Next
                Return Nothing
            End Get
        End Property


        ''' <summary>
        ''' Flattens the feeders of all categories into one list sorted by ID.
        ''' </summary>
        Public ReadOnly Property GetFeeders() As ExtendedList(Of Feeder)
            Get
                Dim res As New ExtendedList(Of Feeder)
                For Each cat As FeederCategory In _FeederCategories
                    res.AddRange(cat.Feeders)
                Next
                res.Sort("ID", System.ComponentModel.ListSortDirection.Ascending)
                Return res
            End Get
        End Property
        ''' <summary>
        ''' Unlike the overload without a parameter, the result is sorted by Code.
        ''' </summary>
        Public ReadOnly Property GetFeeders(ByVal VolageCategory As Category) As ExtendedList(Of Feeder)
            Get
                Dim res As New ExtendedList(Of Feeder)
                For Each cat As FeederCategory In Me.GetFeederCategories(VolageCategory)
                    res.AddRange(cat.Feeders)
                Next
                res.Sort("Code", System.ComponentModel.ListSortDirection.Ascending)

                Return res
            End Get
        End Property
        ''' <summary>
        ''' A feeder matches when its materials equal the LibMaterial of each entry at the same
        ''' position. For example, feeder materials [X, Y] match [X, Y] but not [Y, X] or [X].
        ''' Feeders are tried in ID order and the first match wins. An empty input matches a feeder
        ''' with no materials.
        ''' </summary>
        Public ReadOnly Property GetFeederToMatch(ByVal MaterialsToLook As IList(Of SwitchgearMaterial)) As Feeder
            Get
                For Each feed As Feeder In Me.GetFeeders
                    Dim Found As Boolean = True
                    Dim mats As Material() = feed.GetMaterials
                    If mats.Length = MaterialsToLook.Count Then
                        For i As Integer = 0 To mats.Length - 1
                            If Not mats(i).Equals(MaterialsToLook(i).LibMaterial) Then
                                Found = False
                            End If
                        Next
                        If Found Then
                            Return feed
                        End If
                    End If
                Next
                Return Nothing
            End Get
        End Property
        ''' <summary>
        ''' Compares GUIDs in string form. GetFeeders rebuilds and sorts the full list on each call.
        ''' </summary>
        Public ReadOnly Property GetFeeder(ByVal Guid As Guid) As Feeder
            Get
                For Each bd As Feeder In GetFeeders
                    If bd.guid.ToString = Guid.ToString Then
                        Return bd
                    End If
                Next
                Return Nothing
            End Get
        End Property

        Public Function IsFeederFavorite(ByVal Feeder As Feeder) As Boolean
            If Me.Type = LibraryType.Velmemex Then
                Throw New Exception("VelmeMex Libraries do not allow favorites!")
            End If
            ' Matches by reference identity with the stored Reference, not by GUID.
            Dim fav As Favorite(Of Feeder) = _Favorites.GetItem(Function(f) f.Reference Is Feeder)
            Return fav IsNot Nothing
        End Function
        Public Function GetFeederFavorite(ByVal Feeder As Feeder) As Favorite(Of Feeder)
            If Me.Type = LibraryType.Velmemex Then
                Throw New Exception("VelmeMex Libraries do not allow favorites!")
            End If
            Return _Favorites.GetItem(Function(f) f.Reference Is Feeder)
        End Function


#Region "Import Methods"

        ''' <summary>
        ''' Appends to the existing categories without clearing them. The voltage category is
        ''' resolved through the shared VoltageCategories library by VoltageID. Category Type and
        ''' Phases are not read from the row.
        ''' </summary>
        Public Sub ImportFromDataset(ByVal ds As DataSet)
            Dim VC As Electrical.Libraries.VoltageCategories = Electrical.Libraries.VoltageCategories.SharedLib
            For Each row As DataRow In ds.Tables("FeedersCategories").Rows
                Dim FeederCategory As New Electrical.Libraries.FeederCategory
                FeederCategory.ID = CInt(row.Item("ID"))
                FeederCategory.VoltageCategory = Electrical.Libraries.VoltageCategories.SharedLib.Category(CInt(row.Item("VoltageID")))
                FeederCategory.Name = row.Item("Name").ToString()
                FeederCategory.NameEnglish = row.Item("Name_English").ToString()
                FeederCategory.OldIdsList = row.Item("OldIDsList").ToString()
                FeederCategory.Prefix = row.Item("Prefix").ToString()
                Me._FeederCategories.Add(FeederCategory)
                ' Feeders of each category are taken from a view filtered on CategoryID as text
                ' and ordered by Name.
                For Each newrow As DataRowView In New DataView(ds.Tables("Feeders"), "CategoryID='" & FeederCategory.ID.ToString & "'", " Name ASC", DataViewRowState.CurrentRows)
                    Dim Feeder As New Electrical.Libraries.Feeder
                    Feeder.Code = newrow.Item("Code").ToString
                    Feeder.FeedCode = newrow.Item("FeedCode").ToString
                    Feeder.Name = newrow.Item("Name").ToString
                    Feeder.NameEnglish = newrow.Item("Name_English").ToString
                    ' Date.Parse uses the current culture, so the stored text must parse in that
                    ' culture or an exception is thrown.
                    Feeder.CreateDate = Date.Parse(newrow.Item("CreateDate").ToString)
                    Feeder.MadeBy = newrow.Item("Made_By").ToString
                    Feeder.Comments = newrow.Item("Comments").ToString
                    Feeder.FeedCirNo = newrow.Item("FEEDCIRNO").ToString
                    ' Every non-empty ';'-separated piece goes through CInt; empty pieces are
                    ' skipped. IDs with no matching shared material are skipped.
                    For Each mID As String In newrow.Item("materialList").ToString.Split(New Char() {";"c}, StringSplitOptions.RemoveEmptyEntries)
                        Dim mat As Material = Electrical.Libraries.SwitchgearMaterials.SharedLib.GetMaterial(CInt(mID))
                        If mat IsNot Nothing Then
                            Feeder.MaterialGUIDs.Add(mat.guid.ToString)
                        End If
                    Next
                    FeederCategory.Feeders.Add(Feeder)
                Next
            Next
        End Sub

#End Region

#End Region

        ''' <summary>
        ''' Feeders has no dependent libraries, so the dependency schema hooks below do nothing, and
        ''' the update reports success with no errors.
        ''' </summary>
        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function

        Protected Overrides Sub SaveDependenciesSchemaVersion()
        End Sub

        Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
            Return True
        End Function
    End Class

End Namespace
