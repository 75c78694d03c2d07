' Maintains a radiator product library that, beyond the tables and manufacturers of the base
' products library, also carries the pipe accessory tables its radiator models use as built-in
' valves. Instances are built through the protected constructor, which wires table add/remove
' events, and are then filled from disk by ObjectLibrary.Open. Export, import and new-library
' creation all go through the file on disk. Schema upgrades run in two strands: the nested updater
' rewrites the library's own XML, and UpdateDependenciesSchema brings embedded pipe accessory
' tables up to the global pipe accessories library's schema.
Imports System.IO
Imports VelmeMex
Imports VelmeMex.DataTypes
Imports VelmeMex.Libraries
Imports VelmeMex.Products
Imports VelmeMex.Serialization
Imports VelmeMex.Piping.Products
Imports VelmeMex.TSystem

Namespace Products
''' <summary>
''' Radiator library: every table added must be a RadiatorTable, because the add and remove handlers
''' cast to that type.
''' </summary>
Public Class RadiatorsLibrary
    Inherits VelmeMex.Products.ProductsLibrary
    Implements INeedsInitialization

    ''' <summary>
    ''' Builds a bare instance without category, units or table event handlers, so tables added to
    ''' it are not linked back to it.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' Starts from empty Tables, Manufacturers and PipeAccessories lists before the handlers are
    ''' attached, so clearing them here raises no removal events.
    ''' </summary>
    Protected Sub New(ByVal type As LibraryType, ByVal units As VelmeMex.Units)

        MyBase.New(VelmeMex.Products.Categories.Radiators, type, units)

        _Category.Value = VelmeMex.Products.Categories.Radiators
        _Units.Obj = units
        Tables.Clear()
        Manufacturers.Clear()
        PipeAccessories.Clear()

        ' From this point each table added or removed updates that table's owning library through
        ' SetLibrary.
        AddHandler Tables.AddedItem, AddressOf Me.ModelTable_Added
        AddHandler Tables.RemovedItem, AddressOf Me.ModelTable_Removed
    End Sub

    ''' <summary>
    ''' A missing file is not an error: the library stays empty but still has Filename set, so a
    ''' later Save writes to that path.
    ''' </summary>
    Public Sub New(ByVal type As LibraryType, ByVal units As VelmeMex.Units, ByVal Filepath As String)

        Me.New(type, units)

        Filename = Filepath

        If File.Exists(Filename) Then
            VelmeMex.Libraries.ObjectLibrary.Open(Me)
        End If

        UpdateViewUnits()
    End Sub

    ''' <summary>
    ''' Finds the library file through the products manager's file name for the radiator category,
    ''' inside the folder for the given library type.
    ''' </summary>
    Public Shared Function GetLibrary(ByVal type As LibraryType, ByVal units As VelmeMex.Units) As RadiatorsLibrary

        Dim [lib] As RadiatorsLibrary = New RadiatorsLibrary(type, units)
        Dim filename As String = VelmeMex.Products.Manager.Instance.GetLibraryFilename(VelmeMex.Products.Categories.Radiators)
        [lib].Filename = Path.Combine([lib].LibraryFolder(type), filename)
        ' A cached library with no file is first saved empty, so the Open that follows reads a
        ' valid document.
        If Not File.Exists([lib].Filename) Then
            If type = LibraryType.Cached Then
                [lib].SaveAs([lib].Filename)
            End If
        End If

        VelmeMex.Libraries.ObjectLibrary.Open([lib])
        [lib].UpdateViewUnits()
        Return [lib]
    End Function

#Region " INeedsInitialization "

    Public Sub Initialize() Implements INeedsInitialization.Initialize

    End Sub

#End Region

#Region " Handlers "

    ''' <summary>
    ''' Links an added table to this library. A table that is not a RadiatorTable makes the cast
    ''' throw.
    ''' </summary>
    Private Sub ModelTable_Added(sender As IList(Of ModelTable), item As ModelTable)
        CType(item, RadiatorTable).SetLibrary(Me)
    End Sub

    Private Sub ModelTable_Removed(sender As IList(Of ModelTable), item As ModelTable)
        CType(item, RadiatorTable).SetLibrary(Nothing)
    End Sub

#End Region

#Region " CachedPartnersModels "

    ''' <summary>
    ''' Linear search of PipeAccessories. The GUIDs are compared by their string form, and Nothing
    ''' is returned when no table matches.
    ''' </summary>
    Private Function GetAccessoriesByGuid(ByVal g As System.Guid) As Piping.Products.PipeAccessoryTable

        For Each item As Piping.Products.PipeAccessoryTable In PipeAccessories
            If item.guid.ToString = g.ToString Then Return item
        Next

        Return Nothing
    End Function

    Private _PipeAccessoriesSchemaVersion As New VelmeMex.DataTypes.TString
    Private _PipeAccessories As New VelmeMex.DataTypes.TList(Of Piping.Products.PipeAccessoryTable)
    ''' <summary>
    ''' Exposes the backing TList through the ExtendedList type, so callers can add and remove
    ''' accessory tables directly.
    ''' </summary>
    Public ReadOnly Property PipeAccessories() As VelmeMex.TSystem.ComponentModel.ExtendedList(Of Piping.Products.PipeAccessoryTable)
        Get
            Return _PipeAccessories
        End Get
    End Property
#End Region

    ''' <summary>
    ''' Builds a temporary library from the chosen tables and saves it to DestinationPath. The
    ''' library returned is reloaded from that file, not the temporary instance.
    ''' </summary>
    Public Overrides Function ExportToNewLibrary(Tables As List(Of ModelTable), DestinationPath As String, Optional ByVal UpdateImagesFromPaths As Boolean = False) As VelmeMex.Products.ProductsLibrary

        Dim [lib] As RadiatorsLibrary = New RadiatorsLibrary(Type, Units)

        For Each tbl In Tables
            If Not [lib].Manufacturers.Contains(tbl.Manufacturer) Then
                [lib].Manufacturers.Add(tbl.Manufacturer)
            End If
            ' Adding a table here fires ModelTable_Added on the temporary library, which links the
            ' table to that library. Manufacturers are added only once, checked with Contains.
            [lib].Tables.Add(tbl)

            ' Collects the distinct accessory tables behind the models' built-in valves, so the
            ' exported file holds every valve table its models refer to. Models without a valve
            ' are skipped.
            For Each model As RadiatorModel In tbl.Models
                If model.BuiltInValve IsNot Nothing AndAlso Not [lib].PipeAccessories.Contains(model.BuiltInValve.PipeAccessoryTable) Then
                    [lib].PipeAccessories.Add(model.BuiltInValve.PipeAccessoryTable)
                End If
            Next

        Next

        [lib].SaveAs(DestinationPath)

        ' Reloading from disk gives the caller a library bound to DestinationPath. Images are
        ' embedded from their paths only on request, and that requires a second Save.
        Dim exportedLib As RadiatorsLibrary = New RadiatorsLibrary(Type, Units, DestinationPath)
        If UpdateImagesFromPaths Then
            For Each table In exportedLib.Tables
                table.UpdateBase64ImagesFromPaths()
            Next
            exportedLib.Save()
        End If

        Return exportedLib

    End Function

    ''' <summary>
    ''' Writes a copy of this library elsewhere. Filename is restored afterwards, so this instance
    ''' stays bound to its original file even if SaveAs rebinds it.
    ''' </summary>
    Public Overrides Sub Export(DesinationPath As String)

        Dim oldName As String = Filename
        SaveAs(DesinationPath)
        Filename = oldName

    End Sub

    ''' <summary>
    ''' Opens the source file as its own library, merges the general product data through the base
    ''' class, then adds copies of any accessory tables whose GUID is not already present. The
    ''' result reflects only the general data merge.
    ''' </summary>
    Public Overrides Function Import(SourcePath As String) As Boolean

        Dim [lib] As New RadiatorsLibrary(Type, Units, SourcePath)
        Dim b As Boolean = ImportGeneralProductData([lib])

        Dim count As Integer = 0
        For Each Pa As Piping.Products.PipeAccessoryTable In [lib].PipeAccessories
            ' Accessory tables already held are left untouched. New ones are deep copies, so the
            ' imported library's objects are not shared.
            If GetAccessoriesByGuid(Pa.guid) Is Nothing Then
                Dim newPa As Piping.Products.PipeAccessoryTable = Reflection.CopyUtil.GetCopy(Pa)
                PipeAccessories.Add(newPa)
                count += 1
            End If
        Next

        Return b
    End Function

    ''' <summary>
    ''' Converts the legacy radiators.lib in the application's Libraries folder, if it exists, by
    ''' moving the content of its root into a new RadiatorsLibrary root element.
    ''' </summary>
    Public Shared Sub UpgradeProductsLibraryToRadiators()

        Dim filename As String = Path.Combine(VelmeMex.Applications.Folders.GetAppDataRootVelmeMexFolder("Libraries"), "radiators.lib")
        If Not File.Exists(filename) Then
            Return
        End If

        Dim doc As New System.Xml.XmlDocument
        doc.Load(filename)

        Dim root As System.Xml.XmlElement = doc.DocumentElement
        If root IsNot Nothing Then

            Dim [lib] As System.Xml.XmlElement = doc.CreateElement("RadiatorsLibrary")
            ' Takes the root's first attribute to be the type attribute, and retypes it before it
            ' is moved onto the new root.
            Dim attr As System.Xml.XmlAttribute = root.Attributes.Item(0)
            attr.Value = "Products.RadiatorsLibrary"

            Dim child As System.Xml.XmlNode = root.FirstChild
            Dim nextNode As System.Xml.XmlNode

            ' The next sibling is captured before cloning, so the walk continues even though the
            ' clones go to another parent. Each child is cloned deeply.
            While child IsNot Nothing
                nextNode = child.NextSibling
                [lib].AppendChild(child.CloneNode(True))
                child = nextNode
            End While

            ' Appending the existing attribute moves it to the new root. The original root is then
            ' swapped out entirely.
            [lib].Attributes.Append(attr)
            doc.ReplaceChild([lib], root)

            XMLUtil.SaveXMLDocumentWithDefaultSettings(filename, doc)
        End If
    End Sub

    Public Overrides ReadOnly Property CurrentSchemaVersion As System.Version
        Get
            Return New System.Version(1, 0, 0, 1)
        End Get
    End Property

    ''' <summary>
    ''' Delegates the upgrade of this library's file to the nested updater, which rewrites the file
    ''' in place.
    ''' </summary>
    Protected Overrides Function UpdateSchema(Optional ByRef errors As String = "") As Boolean
        Dim u As New RadiatorsLibraryUpdater
        Return u.UpgradeXmlFile(CurrentSchemaVersion, Filename, errors)
    End Function

#Region " Depends On "

    Private ReadOnly Property CurrentPipeAccessoriesSchemaVersion() As System.Version
        Get
            Return VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, LibraryType.Global).CurrentSchemaVersion
        End Get
    End Property

    Private Function GetPipeAccessoriesSchemaVersionFromFile() As System.Version
        Dim projVersion As New System.Version(1, 0, 0, 0)
        Dim projStr As String = XMLUtil.ReadXMLElementFromPath(Filename, "/PipeAccessoriesSchemaVersion/")
        If projStr.Trim <> "" Then
            projVersion = New System.Version(projStr)
        End If
        Return projVersion
    End Function

    Protected Overrides Function HasDependencies() As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Records the global pipe accessories library's current schema version in this library's
    ''' field.
    ''' </summary>
    Protected Overrides Sub SaveDependenciesSchemaVersion()
        _PipeAccessoriesSchemaVersion.Value = CurrentPipeAccessoriesSchemaVersion.ToString
    End Sub

    ''' <summary>
    ''' Upgrades only the embedded accessory tables. The file is rewritten only when its recorded
    ''' accessory version is older than the global one.
    ''' </summary>
    Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
        Dim success As Boolean = True
        Dim projectVersion As System.Version = GetPipeAccessoriesSchemaVersionFromFile()
        If projectVersion < CurrentPipeAccessoriesSchemaVersion Then
            Dim doc As New System.Xml.XmlDocument
            doc.Load(Filename)
            Dim versionNode As System.Xml.XmlNode = doc.SelectSingleNode(".//PipeAccessoriesSchemaVersion")
            versionNode.InnerText = CurrentPipeAccessoriesSchemaVersion.ToString
            Dim updater As VelmeMex.Products.ProductsUpdater = VelmeMex.Products.Manager.Instance.GetProductsUpdater(VelmeMex.Products.Categories.PipeAccessories)
            If updater IsNot Nothing Then
                Dim tableNodes As System.Xml.XmlNodeList = doc.SelectNodes("./PipeAccessories/PipeAccessories_Item")
                If tableNodes IsNot Nothing AndAlso tableNodes.Count > 0 Then
                    ' Uses the pipe accessories category updater, giving it the file's old version
                    ' so it knows which changes to apply.
                    success = updater.UpdateModelTables(projectVersion, tableNodes, errors)
                End If
            End If
            ' Saved even when the table update reports failure, so the new version stamp is
            ' written either way.
            XMLUtil.SaveXMLDocumentWithDefaultSettings(Filename, doc)
        End If
        Return success
    End Function

#End Region

    ''' <summary>
    ''' Upgrades the XML of a radiator library file on disk, without loading it as objects.
    ''' </summary>
    Private Class RadiatorsLibraryUpdater
        Inherits VelmeMex.Products.ProductsUpdater

        ''' <summary>
        ''' Reads SchemaVersion, applies the structural changes for each older version in order,
        ''' then runs the table updates and stamps CurrentSchemaVersion. Exceptions are appended to
        ''' errors, one per line, and make the result False.
        ''' </summary>
        Public Overrides Function UpgradeXmlFile(CurrentSchemaVersion As System.Version, projectFile As String, Optional ByRef errors As String = "") As Boolean

            Dim success As Boolean = True

            Try

                Dim doc As New System.Xml.XmlDocument
                doc.Load(projectFile)

                'Check schema version
                Dim versionNode As System.Xml.XmlNode = doc.SelectSingleNode(".//SchemaVersion")
                Dim schemaVersion As New System.Version(0, 0, 0, 0)
                If versionNode IsNot Nothing Then
                    schemaVersion = New System.Version(versionNode.InnerText)
                Else
                    versionNode = doc.CreateNode(System.Xml.XmlNodeType.Element, "", "SchemaVersion", "")
                    versionNode.InnerText = schemaVersion.ToString
                    doc.DocumentElement.AppendChild(versionNode)
                End If


                '==========================================================================================================
                If schemaVersion < New System.Version(1, 0, 0, 1) Then
                    ' Structural changes run before the table updates, so the tables are found
                    ' under their new element names.
                    success = success And ApplyVersion_1_0_0_1_Changes(doc, errors)
                End If

                '==========================================================================================================
                ' Model Tables
                '==========================================================================================================
                Dim tableNodes As System.Xml.XmlNodeList = doc.SelectNodes("./Tables/Tables_Item")
                If tableNodes IsNot Nothing AndAlso tableNodes.Count > 0 Then
                    ' Returning here skips both the stamp and the save, so the file on disk keeps
                    ' its old version.
                    If Not UpdateModelTables(schemaVersion, tableNodes, errors) Then
                        ' leave the file unsaved so the upgrade can run again
                        Return False
                    End If
                End If

                'Update schema version
                versionNode.InnerText = CurrentSchemaVersion.ToString

                XMLUtil.SaveXMLDocumentWithDefaultSettings(projectFile, doc)
            Catch ex As Exception
                success = False
                ' Keeps errors already reported, separated from the new message by a line break.
                If errors <> "" Then errors = errors & vbCrLf
                errors = errors & ex.Message
            End Try

            Return success
        End Function

        ''' <summary>
        ''' Moves the document from the generic products layout to the radiator layout: it renames
        ''' and retypes the root, and rebuilds the old accessory items as pipe accessory tables
        ''' under a new PipeAccessories node.
        ''' </summary>
        Private Function ApplyVersion_1_0_0_1_Changes(ByVal doc As System.Xml.XmlDocument, ByVal errors As String) As Boolean

            ' Either root name is accepted, so a file whose root was already renamed still gets
            ' its type attribute set.
            Dim context As System.Xml.XmlNode = doc.SelectSingleNode("/ProductsLibrary")
            If context IsNot Nothing Then
                'Rename Root Element
                XMLUtil.RenameRootNode(context, "RadiatorsLibrary")
            Else
                context = doc.SelectSingleNode("/RadiatorsLibrary")
            End If

            'Change type Attribute Of Root 
            context.Attributes("type").Value = "Products.RadiatorsLibrary"

            'Piping Accessories Products Changes
            Dim accessoriesNodeList As System.Xml.XmlNodeList = doc.SelectNodes("/ProductsLibrary/Accessories/Accessories_Item")
            ' Each accessory item is cloned into the new node and renamed there, including its
            ' child elements and models, and then the original item is removed.
            Dim newAccessoriesNode As System.Xml.XmlNode = XMLUtil.AddSubNode(context, "PipeAccessories", "", "", "")
            For Each accNode As System.Xml.XmlNode In accessoriesNodeList
                Dim newNode As System.Xml.XmlNode = accNode.CloneNode(True)
                newAccessoriesNode.AppendChild(newNode)
                XMLUtil.RenameNode(newNode, "PipeAccessories_Item")
                newNode.Attributes("type").Value = "Products.PipeAccessoryTable"
                RenameNode(newNode, "./Details", "Models")
                RenameNode(newNode, "./Family", "Modeler")
                RenameNode(newNode, "./Comments", "Notes")

                'Rename Accessories Models
                For Each accDetailNode As System.Xml.XmlNode In newNode.SelectNodes("./Models/Details_Item")
                    XMLUtil.RenameNode(accDetailNode, "Models_Item")
                    accDetailNode.Attributes("type").Value = "Products.PipeAccessoryModel"
                    Dim switch As Boolean = True
                    ' Select Case True runs only the first branch whose product number is
                    ' non-empty. Only that element and its data sheet are renamed to CatalogueNo
                    ' and ProductDataSheet; any others stay as they are.
                    Select Case switch
                        Case GetPropertyValue(accDetailNode, "./CIMBERIOProductNo", "") <> ""
                            RenameNode(accDetailNode, "./CIMBERIOProductNo", "CatalogueNo")
                            RenameNode(accDetailNode, "./CIMBERIOProductDataSheet", "ProductDataSheet")

                        Case GetPropertyValue(accDetailNode, "./COMAPProductNo", "") <> ""
                            RenameNode(accDetailNode, "./COMAPProductNo", "CatalogueNo")
                            RenameNode(accDetailNode, "./COMAPProductDataSheet", "ProductDataSheet")

                        Case GetPropertyValue(accDetailNode, "./DANFOSSProductNo", "") <> ""
                            RenameNode(accDetailNode, "./DANFOSSProductNo", "CatalogueNo")
                            RenameNode(accDetailNode, "./DANFOSSProductDataSheet", "ProductDataSheet")

                        Case GetPropertyValue(accDetailNode, "./GIACOMINIProductNo", "") <> ""
                            RenameNode(accDetailNode, "./GIACOMINIProductNo", "CatalogueNo")
                            RenameNode(accDetailNode, "./GIACOMINIProductDataSheet", "ProductDataSheet")

                        Case GetPropertyValue(accDetailNode, "./HONEYWELLProductNo", "") <> ""
                            RenameNode(accDetailNode, "./HONEYWELLProductNo", "CatalogueNo")
                            RenameNode(accDetailNode, "./HONEYWELLProductDataSheet", "ProductDataSheet")

                        Case GetPropertyValue(accDetailNode, "./HEIMEIERProductNo", "") <> ""
                            RenameNode(accDetailNode, "./HEIMEIERProductNo", "CatalogueNo")
                            RenameNode(accDetailNode, "./HEIMEIERProductDataSheet", "ProductDataSheet")

                    End Select
                Next

                'Remove Item
                RemoveNode(accNode)
            Next

            ' Renames the built-in valve references on radiator model nodes to the Table and Model
            ' names used by pipe accessory tables.
            Dim radiatorModelsNodeList As System.Xml.XmlNodeList = doc.SelectNodes("//*[type='Products.RadiatorModel']")
            For Each mdlNode As System.Xml.XmlNode In radiatorModelsNodeList
                RenameNode(mdlNode, "./BuiltInValve_Family", "BuiltInValve_Τable")
                RenameNode(mdlNode, "./BuiltInValve_Detail", "BuiltInValve_Model")

            Next

            Return True

        End Function

        ''' <summary>
        ''' Model table updates accept every table unchanged, so for radiator files only the
        ''' structural changes and the version stamp alter the file.
        ''' </summary>
        Public Overrides Function UpdateModelTables(fileVersion As System.Version, tableNodes As System.Xml.XmlNodeList, ByRef errors As String) As Boolean
            Return True

        End Function

    End Class


End Class
End Namespace
