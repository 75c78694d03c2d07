' Upgrades a saved heating project file to the current schema in two passes. First it edits the
' raw XmlDocument with one step per schema threshold and saves it. Then it deserializes the file
' into a HeatingProject and runs object-level normalization steps, stamps the new version and
' saves again. Each step runs only when the file's stored SchemaVersion is below that step's fixed
' Version, so older files run every later step in ascending order. The normalization steps share a
' ByRef flag, so the library-wide accessory refresh runs at most once per upgrade.
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Drawings.Index
Imports VelmeMex.Heating.Elements
Imports VelmeMex.Heating.Products
Imports VelmeMex.Piping
Imports VelmeMex.Piping.Elements
Imports VelmeMex.Piping.Products
Imports VelmeMex.Piping.Products.ElementAccessories
Imports VelmeMex.Serialization
Imports System.Xml
Imports VelmeMex.Applications

''' <summary>
''' It updates xml files of heating projects after schema changes.
''' </summary>
''' <remarks>
''' Each time the schema is changed the CurrentBaseline.Version must be increased. Also a new method Private Function ApplyVersion_1_0_0_1_Changes that applies to xml changes from the previous version to the new one must be added. Finally, ApplyVersion_1_0_0_1_Changes must be called inside the UpgradeXmlFile method.
''' </remarks>
Public Class HeatingProjectUpdater
    Inherits XMLFileUpdater

#Region " Updating xml file steps "
    ''' <summary>
    ''' Returns True only when every step reported success and no exception escaped; any exception
    ''' message is appended to errors and makes the result False. When deserialization yields
    ''' Nothing, the method returns False after the XML-level edits have already been written back
    ''' to XmlFile.
    ''' </summary>
    Public Overrides Function UpgradeXmlFile(ByVal CurrentSchemaVersion As Version, ByVal XmlFile As String, Optional ByRef errors As String = "") As Boolean
        ' Combined with the non-short-circuit And below, a step that returns False does not stop
        ' the later steps from running; it only forces the final result to False.
        Dim success As Boolean = True
        Try
            'According to the schema changes perform xml changes bellow
            Dim doc As New XmlDocument
            ' A load or parse failure throws before anything is written, and the outer Catch
            ' reports it.
            doc.Load(XmlFile)
            ' The relative path from the document node matches a SchemaVersion element at any
            ' depth, and only the first match is read. A malformed value makes the Version
            ' constructor throw, and the outer Catch reports that.
            Dim node As XmlNode = doc.SelectSingleNode(".//SchemaVersion")
            Dim SchemaVersion As New Version(0, 0, 0, 0)
            If (node Is Nothing) = False Then
                'read the version Of the schema of the xml file
                SchemaVersion = New Version(node.InnerText)
            Else
                'If there is no version Of the schema in the xml file
                'then this file was generated before the first baseline
                'of the project structure. So, set the version to 0.0.0.0.
                node = doc.CreateNode(XmlNodeType.Element, "", "SchemaVersion", "")
                ' The element is written so the saved XML carries an explicit version. The
                ' deserialized project's SchemaVersion is then set from CurrentSchemaVersion
                ' before the final save.
                node.InnerText = SchemaVersion.ToString()
                doc.DocumentElement.AppendChild(node)
            End If

            'If the file was generated with an older version, then
            'change the xml file according to changes in schema from version
            'and apply those changes.
            If SchemaVersion < New Version(1, 0, 0, 1) Then success = success And ApplyVersion_1_0_0_1_Changes(doc, errors)
            'rev<hv1002>
            If SchemaVersion < New Version(1, 0, 0, 3) Then success = success And ApplyVersion_1_0_0_3_Changes(doc, errors)
            'rev<hv1004>
            If SchemaVersion < New Version(1, 0, 0, 4) Then success = success And ApplyVersion_1_0_0_4_Changes(doc, errors)
            'rev<hv1010>
            If SchemaVersion < New Version(1, 0, 1, 0) Then success = success And ApplyVersion_1_0_1_0_Changes(doc, errors)
            XMLUtil.SaveXMLDocumentWithDefaultSettings(XmlFile, doc)

            'Apply changes due to xml file code modifications.
            'Open the file - run the serializer
            ' and apply the proper class structure updates 
            Dim deserializer As New XMLDeserializer(Application.Current.GetAppSpecificTypeNameReplacements, True)
            ' The object pass works on the file just saved, so it sees the output of the XML
            ' steps.
            Dim HeatProj As HeatingProject = deserializer.DeserializeFromXml(XmlFile, "")
            ' A Nothing result skips normalization and the final save, so the file keeps its
            ' XML-level edits but its stored version is not advanced by this method.
            If HeatProj Is Nothing Then Return False
            ' The Finally makes Unlock run on the deserialized project whether normalization
            ' completes or throws; a thrown exception still reaches the outer Catch afterwards.
            Try
                HeatProj.Initialize()
                Dim UpdatedAccessories As Boolean = False

                If SchemaVersion < New Version(1, 0, 0, 3) Then success = success And ApplyVersion_1_0_0_3_Normalization(HeatProj, errors, UpdatedAccessories)
                If SchemaVersion < New Version(1, 0, 0, 4) Then success = success And ApplyVersion_1_0_0_4_Normalization(HeatProj, errors, UpdatedAccessories)
                If SchemaVersion < New Version(1, 0, 1, 0) Then success = success And ApplyVersion_1_0_1_0_Normalization(HeatProj, errors, UpdatedAccessories)
                If SchemaVersion < New Version(1, 0, 1, 1) Then success = success And ApplyVersion_1_0_1_1_Normalization(HeatProj, errors)

                ' Set only after all normalizations, so the saved file records the version the
                ' caller passes in, not the highest threshold handled here.
                HeatProj.SchemaVersion = CurrentSchemaVersion.ToString

                ' Overwrites the same path the XML pass wrote, so the file ends up in the
                ' normalized object form.
                HeatProj.Save(XmlFile)
            Finally
                HeatProj.Unlock()
            End Try
        Catch ex As Exception
            ' Failures from loading, any XML step, deserialization, normalization or saving all
            ' end up here.
            success = False
            ' Messages are separated by a line break, so several failures can accumulate in one
            ' string across calls.
            If (errors <> "") Then errors = errors + vbCrLf
            errors = errors + ex.Message
        End Try
        Return success
    End Function
#End Region
#Region " add current version update steps here "

    ''' <summary>
    ''' Adds a ValveKVs child to every manifold and copies into it the flow limits, the pressure
    ''' limits and the KVTurns pairs, each with a fresh guid child; the old child elements are left
    ''' in place. Also forces the building's ThermalBridges3D view flag to False. Returns True
    ''' unless it throws, in which case UpgradeXmlFile catches the exception.
    ''' </summary>
    Private Function ApplyVersion_1_0_0_1_Changes(ByVal doc As XmlDocument, ByVal errors As String) As Boolean
        'Update Building settings
        Dim nodes As XmlNodeList
        Dim node As XmlNode
        ' The absolute path requires HeatingProject to be the document root.
        node = doc.SelectSingleNode("/HeatingProject/Building/ViewSettings/ThermalBridges3D")
        node.InnerText = "False"

        'Update manifolds
        Dim BiValve As XmlNode
        Dim Gmin As XmlNode
        Dim Gmax As XmlNode
        Dim PDMin As XmlNode
        Dim PDMax As XmlNode
        nodes = doc.SelectNodes("/HeatingProject/Manifolds/Manifolds_Item")
        For Each node In nodes
            ' The new ValveKVs element gets a type attribute holding the class name, as the other
            ' typed elements in the file carry.
            BiValve = AddSubNode(node, "ValveKVs", "", "type", "Products.ValveKVs")
            AddSubNode(BiValve, "guid", System.Guid.NewGuid.ToString, "", "")
            Gmin = node.SelectSingleNode("./Qmin_lit_per_h")
            ' Flow values are copied verbatim from Qmin/Qmax and tagged with unit code 2401;
            ' pressure values from Dpmin/Dpmax get 701. No value is converted.
            AddSubNode(BiValve, "Gmin", Gmin.InnerText, "unit", "2401")
            Gmax = node.SelectSingleNode("./Qmax_lit_per_h")
            AddSubNode(BiValve, "Gmax", Gmax.InnerText, "unit", "2401")
            PDMin = node.SelectSingleNode("./Dpmin_mmWS")
            AddSubNode(BiValve, "PDmin", PDMin.InnerText, "unit", "701")
            PDMax = node.SelectSingleNode("./Dpmax_mmWS")
            AddSubNode(BiValve, "PDmax", PDMax.InnerText, "unit", "701")

            ' Each old KVTurns_Item is rebuilt under the new KVTurns list as a typed KVTurnsPair
            ' with its own guid, in the original order and with the original Turns and KV text.
            Dim Turns As XmlNodeList = node.SelectNodes("./KVTurns/KVTurns_Item")
            Dim KvNode As XmlNode = AddSubNode(BiValve, "KVTurns", "", "", "")
            Dim nodeKvTurns As XmlNode
            For Each nodeKvTurns In Turns
                Dim KvTurn As XmlNode = AddSubNode(KvNode, "KVTurns_Item", "", "type", "Products.ValveKVs+KVTurnsPair")
                AddSubNode(KvTurn, "guid", System.Guid.NewGuid.ToString, "", "")
                Dim turn As XmlNode = nodeKvTurns.SelectSingleNode("./Turns")
                AddSubNode(KvTurn, "Turns", turn.InnerText, "", "")
                Dim KV As XmlNode = nodeKvTurns.SelectSingleNode("./KV")
                AddSubNode(KvTurn, "KV", KV.InnerText, "", "")
            Next
        Next

        Return True
    End Function

    'rev<hv1002>
    Private Function ApplyVersion_1_0_0_3_Changes(ByVal doc As XmlDocument, ByVal errors As String) As Boolean
        ' Maps each radiator's legacy ConnectionMode and InletSide onto the new ConnectionOption
        ' value, then adds project-level RadiatorSettings once. The radiator's ModelTable text is
        ' the guid of an entry in the project's Radiators table, and that entry's RadiatorType
        ' decides which connection options are allowed.
        Dim nodes As XmlNodeList = doc.SelectNodes("/HeatingProject/Building/Elements/Elements_Item[@type='Heating.Elements.Radiator']")
        For Each nodeRad As XmlNode In nodes
            Dim refID As String = nodeRad.SelectSingleNode("./ModelTable").InnerText
            Dim nodeRadInProjStdTable As XmlNode = doc.SelectSingleNode("/HeatingProject/Radiators/Radiators_Item[guid='" & refID & "']")
            Dim radType As RadiatorTable.RadiatorTypes = CInt(nodeRadInProjStdTable.SelectSingleNode("./RadiatorType").InnerText)
            Dim radOptions As Generic.List(Of RadiatorConnectionSettings.ConnectionOptions) = RadiatorTable.RadiatorTypeConnectionOptions(radType)
            ' Radiator types with no connection options keep their settings unchanged and get no
            ' ConnectionOption here.
            If radOptions.Count = 0 Then
                Continue For
            End If
            Dim cxnNumbers As String = ""
            ' Defaults apply when the old settings lack a value: inlet side "0" and connection
            ' mode "-1".
            Dim inletSide As String = GetPropertyValue(nodeRad, "./ConnectionSettings/InletSide", "0")
            Dim cxnMode As String = GetPropertyValue(nodeRad, "./ConnectionSettings/ConnectionMode", "-1")
            Dim nodeCxnSettings As XmlNode = GetChildNode(nodeRad, "ConnectionSettings", "Products.RadiatorConnectionSettings", "")
            ' ConnectionOption starts as the integer of the first allowed option, so it holds a
            ' value even if no option matches below.
            Dim nodeCxnOption As XmlNode = GetChildNode(nodeCxnSettings, "ConnectionOption", "", CInt(radOptions(0)).ToString)
            ' Mode and inlet side pick a two-digit pattern to look for in the option names. Mode 2
            ' with inlet side 1 gives "32", and mode 0 or 1 with inlet side 0 gives "12". Any
            ' other mode, including the default -1, leaves the pattern empty; every name contains
            ' the empty string, so then each option matches.
            Select Case cxnMode
                Case "0"
                    cxnNumbers = IIf(inletSide = "0", "12", "34").ToString
                Case "1"
                    cxnNumbers = IIf(inletSide = "0", "12", "34").ToString
                Case "2"
                    cxnNumbers = IIf(inletSide = "0", "14", "32").ToString
                Case "3"
                    cxnNumbers = IIf(inletSide = "0", "24", "42").ToString
            End Select
            ' Each match overwrites the previous one, so the last option in list order that
            ' contains the pattern wins. With an empty pattern, that is simply the last allowed
            ' option.
            For Each val As RadiatorConnectionSettings.ConnectionOptions In radOptions
                If val.ToString.Contains(cxnNumbers) Then
                    SetPropertyValue(nodeCxnSettings, "./ConnectionOption", CInt(val).ToString)
                End If
            Next
        Next
        ' Runs once for the whole document, after all radiators have been handled.
        hv1003_AddRadiatorSettings(doc)

        Return True
    End Function

    ''' <summary>
    ''' Only refreshes accessories from the library, and skips that when an earlier normalization in
    ''' the same upgrade has already done it.
    ''' </summary>
    Private Function ApplyVersion_1_0_0_3_Normalization(ByVal HeatProj As HeatingProject, ByVal errors As String, ByRef UpdatedAccessories As Boolean) As Boolean
        If UpdatedAccessories = False Then
            HeatProj.UpdateAllAccessoriesFromLibrary()
            UpdatedAccessories = True
        End If
        Return True
    End Function

    Private Function hv1003_AddPipeAccessory(ByVal parent As XmlNode, ByVal NodeName As String, ByVal NodeType As String) As XmlNode
        Dim nodeAccessory As XmlNode = AddSubNode(parent, NodeName, NodeType, "", "")
        AddSubNode(nodeAccessory, "guid", Guid.NewGuid.ToString, "", "")
        AddSubNode(nodeAccessory, "DetailSizing", "0", "", "")
        AddSubNode(nodeAccessory, "Color", "255,0,0,255", "", "")
        AddSubNode(nodeAccessory, "RotationOnAxis", "0", "", "")
        AddSubNode(nodeAccessory, "InvertDerection", "false", "", "")
        Return nodeAccessory
    End Function

    ''' <summary>
    ''' Creates the project-level RadiatorSettings node and points each of its accessory slots at a
    ''' fixed detail in the pipe-accessory library file. The whole accessory table holding that
    ''' detail is copied into the project when it is not there yet.
    ''' </summary>
    Private Function hv1003_AddRadiatorSettings(ByVal doc As XmlDocument) As XmlNode
        Dim nodeProject As XmlNode = doc.SelectSingleNode("/HeatingProject")
        Dim nodeRadSettings As XmlNode = GetChildNode(nodeProject, "RadiatorSettings", "Heating.RadiatorSettings", "")
        ' The guid child receives a freshly generated value through the same last argument that
        ' other calls use for default inner text.
        GetChildNode(nodeRadSettings, "guid", "", Guid.NewGuid.ToString)
        Dim docLibAccessories As New XmlDocument
        ' The library path is resolved under the startup folder; when a debugger is attached, a
        ' relative development path is used instead.
        Dim docLibPath As String = "\libraries\pipe_accessories.lib"
        If System.Diagnostics.Debugger.IsAttached Then docLibPath = "..\Common\Libraries\language_neutral\pipe_accessories.lib"
        docLibAccessories.Load(Application.Current.Folders.StartupPath(docLibPath))
        'rev<hv1004>
        Dim detail As XmlNode = hv1003_SelectAccessoryDetail(docLibAccessories, "f14df9e8-ef20-4a64-abb8-26c48fea24c0")
        Dim nodeThermHead As XmlNode = GetChildNode(nodeRadSettings, "ThermostaticHead", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeThermHead, detail)

        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "4da240a9-1d82-460c-b04b-8ad94ad58f4d")
        ' Straight and angle inlet valves for two-pipe systems come first. The pairs that follow
        ' cover outlet valves, double valves, valve kits and bathroom valves, each for floor and
        ' wall connections.
        Dim nodeCxn12S As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemInletValveStraight", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn12S, detail)
        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "b4fbc402-c300-48e8-87e6-866238faea2b")
        Dim nodeCxn12A As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemInletValveAngle", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn12A, detail)

        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "833ed9f0-5b0a-4a02-bed9-9463bad10663")
        Dim nodeCxn34S As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemOutletValveStraight", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn34S, detail)
        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "1a208c0f-e62e-448e-ac87-1612aab2dd7b")
        Dim nodeCxn34A As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemOutletValveAngle", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn34A, detail)

        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "589c0e06-8219-4b31-a0ed-769a7f9f05f4")
        Dim nodeCxn2P3PF As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemDoubleValveFloorConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn2P3PF, detail)
        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "47976a81-cfa7-47cc-b7ff-6a239d1bad7d")
        Dim nodeCxn2P3PW As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemDoubleValveWallConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn2P3PW, detail)

        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "0f532322-7074-4825-a50e-bad88eebde65")
        Dim nodeCxn2P3K34F As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemValveKitFloorConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn2P3K34F, detail)
        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "95816374-89f4-451e-92d5-27943990f576")
        Dim nodeCxn2P3K34W As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemValveKitWallConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn2P3K34W, detail)

        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "a8860017-de16-4b8e-965e-04e423801ed1")
        Dim nodeCxn1P3PF As XmlNode = GetChildNode(nodeRadSettings, "SinglePipeSystemValveKitFloorConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn1P3PF, detail)
        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "e90e28ef-62ce-4c46-b2d1-d75c4b24da2c")
        Dim nodeCxn1P3PW As XmlNode = GetChildNode(nodeRadSettings, "SinglePipeSystemValveKitWallConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn1P3PW, detail)

        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "002cdbfc-8f29-4a39-8ded-7a5626eb9bb1")
        Dim nodeCxn1P3DVF As XmlNode = GetChildNode(nodeRadSettings, "SinglePipeSystemDoubleValveFloorConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn1P3DVF, detail)
        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "84681a54-0156-4858-bb0d-6cca5d2aca87")
        Dim nodeCxn1P3DVW As XmlNode = GetChildNode(nodeRadSettings, "SinglePipeSystemDoubleValveWallConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn1P3DVW, detail)

        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "f4d9a967-e368-40c6-8c5c-eef5982c0a06")
        Dim nodeCxn1P4PF As XmlNode = GetChildNode(nodeRadSettings, "SinglePipeSystemBathroomValveFloorConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn1P4PF, detail)
        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "733109e8-7239-4f3e-939f-ecc290c14a01")
        Dim nodeCxn1P4PW As XmlNode = GetChildNode(nodeRadSettings, "SinglePipeSystemBathroomValveWallConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn1P4PW, detail)

        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "106ea761-d043-4414-a084-84b565fec3c0")
        Dim nodeCxn2P4PF As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemBathroomValveFloorConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn2P4PF, detail)
        detail = hv1003_SelectAccessoryDetail(docLibAccessories, "87fd0632-568b-4efd-94fe-c81e4c660468")
        Dim nodeCxn2P4PW As XmlNode = GetChildNode(nodeRadSettings, "TwoPipeSystemBathroomValveWallConnection", "", "")
        hv1003_SetOldAccessoryDetailReference(doc, nodeCxn2P4PW, detail)

        Return nodeRadSettings
    End Function

    'rev<hv1004>
    Private Function hv1003_SelectAccessoryDetail(ByVal libDoc As XmlDocument, ByVal guidString As String) As XmlNode
        ' Searches the whole library for a Details_Item whose guid child equals the given text and
        ' returns the first match, or Nothing when there is none.
        Dim node As XmlNode = libDoc.SelectSingleNode("//Details_Item[guid='" & guidString & "']")
        Return node
    End Function

    Private Sub hv1003_SetOldAccessoryDetailReference(ByVal projDoc As XmlDocument,
                                                      ByVal nodeReference As XmlNode,
                                                      ByVal oldLibAccessoryDetail As XmlNode)
        ' A detail sits two levels below its accessory table (table, then Details, then
        ' Details_Item), so ../../guid reads the owning table's guid.
        Dim oldAccTableGuid As String = oldLibAccessoryDetail.SelectSingleNode("./../../guid").InnerText
        Dim oldAccDetailGuid As String = oldLibAccessoryDetail.SelectSingleNode("./guid").InnerText
        ' Matching on the table guid means a table is imported at most once, however many slots
        ' reference its details.
        Dim prjAccTable As XmlNode = projDoc.SelectSingleNode("/HeatingProject/Accessories/Accessories_Item[guid='" & oldAccTableGuid & "']")
        If prjAccTable Is Nothing Then
            Dim parent As XmlNode = projDoc.SelectSingleNode("/HeatingProject/Accessories")
            ' The deep import brings the whole library table, with all of its details, into the
            ' project document before it is renamed to the project's list item name.
            Dim newNode As XmlNode = projDoc.ImportNode(oldLibAccessoryDetail.ParentNode.ParentNode, True)
            Dim insertedNode As XmlNode = parent.AppendChild(newNode)
            XMLUtil.RenameNode(insertedNode, "Accessories_Item")
        End If
        ' The slot stores only the detail guid, and it is set whether or not the table had to be
        ' imported.
        nodeReference.InnerText = oldAccDetailGuid
    End Sub
    'rev<hv1004>
    Private Function ApplyVersion_1_0_0_4_Changes(ByVal doc As XmlDocument, ByVal errors As String) As Boolean
        ' Moves radiator accessories out of ConnectionSettings into per-radiator containers.
        ' Initial connection modes 0, 1, 10 and 11 are handled as one-pipe kits: the inlet
        ' accessory becomes a KitAccessory and both old accessories are dropped. All other modes
        ' get one inlet and one outlet PipeAccessory list item. A thermostatic head, when flagged,
        ' moves to the radiator level.
        Dim nodes As XmlNodeList = doc.SelectNodes("/HeatingProject/Building/Elements/Elements_Item[@type='Heating.Elements.Radiator']")
        For Each nodeRad As XmlNode In nodes

            Dim nodeRadConnectSettings As XmlNode = GetChildNode(nodeRad, "ConnectionSettings", "Products.RadiatorConnectionSettings", "")
            ' The "0" passed as default falls in the one-pipe set tested just below.
            Dim nodeInitConnectMode As XmlNode = GetChildNode(nodeRadConnectSettings, "InitialConnectionMode", "", "0")
            Dim isOnePipeOrLakeSystem As Boolean = nodeInitConnectMode.InnerText = "0" _
                Or nodeInitConnectMode.InnerText = "1" _
                Or nodeInitConnectMode.InnerText = "10" _
                Or nodeInitConnectMode.InnerText = "11"

            Dim hasThermHead As Boolean = False
            Dim nodeHasThermHead As XmlNode = GetChildNode(nodeRadConnectSettings, "HasThermostaticHead", "", False)
            ' TryParse leaves hasThermHead False when the text is not a recognizable Boolean.
            Boolean.TryParse(nodeHasThermHead.InnerText, hasThermHead)

            ' Both containers are added for every radiator, including the one-pipe branch where
            ' they stay empty.
            Dim nodeInletAcessories As XmlNode = AddSubNode(nodeRad, "InletAccessories", "", "", "")
            Dim nodeOutletAcessories As XmlNode = AddSubNode(nodeRad, "OutletAccessories", "", "", "")
            If isOnePipeOrLakeSystem Then
                Dim nodeKAInlet As XmlNode = GetChildNode(nodeRadConnectSettings, "InletAccessory", "Products.ElementAccessories.PipeAccessory", "")
                Dim nodeKitAcc As XmlNode = GetChildNode(nodeRad, "KitAccessory", "Products.ElementAccessories.RadiatorKitAccessory", "")
                GetChildNode(nodeKitAcc, "guid", "", Guid.NewGuid.ToString)
                GetChildNode(nodeKitAcc, "Family", "", GetPropertyValue(nodeKAInlet, "./Family", "88d451ce-d144-4e20-b02f-003e035003a0"))
                GetChildNode(nodeKitAcc, "Detail", "", GetPropertyValue(nodeKAInlet, "./Detail", "a8860017-de16-4b8e-965e-04e423801ed1"))
                RemoveNode(nodeKAInlet)
                'rev<hv1010>
                Dim nodeKAOutlet As XmlNode = GetChildNode(nodeRadConnectSettings, "OutletAccessory", "", "")
                ' In this branch the old outlet accessory is removed without being copied.
                RemoveNode(nodeKAOutlet)
            Else
                Dim nodeInAccOld As XmlNode = nodeRadConnectSettings.SelectSingleNode("./InletAccessory")
                Dim nodeInAccNew As XmlNode = AddSubNode(nodeInletAcessories, "InletAccessories_Item", "", "type", "Products.ElementAccessories.PipeAccessory")
                GetChildNode(nodeInAccNew, "guid", "", Guid.NewGuid.ToString)
                GetChildNode(nodeInAccNew, "Family", "", GetPropertyValue(nodeInAccOld, "./Family", "0b7946f5-7570-400e-9fc9-f4f1e4732503"))
                GetChildNode(nodeInAccNew, "Detail", "", GetPropertyValue(nodeInAccOld, "./Detail", "4da240a9-1d82-460c-b04b-8ad94ad58f4d"))
                RemoveNode(nodeInAccOld)

                Dim nodeOutAccOld As XmlNode = nodeRadConnectSettings.SelectSingleNode("./OutletAccessory")
                Dim nodeOutAccOldFamily As XmlNode = nodeRadConnectSettings.SelectSingleNode("./OutletAccessory/Family")
                Dim nodeOutAccNew As XmlNode = AddSubNode(nodeOutletAcessories, "OutletAccessories_Item", "", "type", "Products.ElementAccessories.PipeAccessory")
                GetChildNode(nodeOutAccNew, "guid", "", Guid.NewGuid.ToString)
                GetChildNode(nodeOutAccNew, "Family", "", GetPropertyValue(nodeOutAccOld, "./Family", "8d8a78e1-41c2-4719-bc10-3c3768f3f844"))
                GetChildNode(nodeOutAccNew, "Detail", "", GetPropertyValue(nodeOutAccOld, "./Detail", "833ed9f0-5b0a-4a02-bed9-9463bad10663"))
                RemoveNode(nodeOutAccOld)
            End If

            ' The thermostatic head moves from ConnectionSettings onto the radiator itself with a
            ' fresh guid, and the head's guids serve as fallbacks when values are absent.
            If hasThermHead Then
                Dim nodeThermHeadOld As XmlNode = nodeRadConnectSettings.SelectSingleNode("./ThermostaticHead")
                Dim nodeThermHeadNew As XmlNode = AddSubNode(nodeRad, "ThermostaticHead", "", "type", "Products.ElementAccessories.PipeAccessory")
                AddSubNode(nodeThermHeadNew, "guid", Guid.NewGuid.ToString, "", "")
                GetChildNode(nodeThermHeadNew, "Family", "", GetPropertyValue(nodeThermHeadOld, "./Family", "cca6c4d3-697e-422d-8942-aaa2ab524fda"))
                GetChildNode(nodeThermHeadNew, "Detail", "", GetPropertyValue(nodeThermHeadOld, "./Detail", "f14df9e8-ef20-4a64-abb8-26c48fea24c0"))
                RemoveNode(nodeThermHeadOld)
            End If

        Next
        Return True
    End Function

    'rev<hv1004>
    Private Function ApplyVersion_1_0_0_4_Normalization(ByVal HeatProj As HeatingProject, ByVal errors As String, ByRef UpdatedAccessories As Boolean) As Boolean
        ' Refreshes accessories if no earlier normalization did, and gives every underfloor
        ' circuit without a route a new PipeRoute. It also marks pipes touching an underfloor
        ' circuit as carrying fluid and reverses each connection pipe's outlet accessory order.
        ' Finally it moves pipe accessories onto the elements they connect to.
        If UpdatedAccessories = False Then
            HeatProj.UpdateAllAccessoriesFromLibrary()
            UpdatedAccessories = True
        End If
        For Each elem In HeatProj.Building.Elements
            If TypeOf (elem) Is UnderfloorCircuit Then
                Dim UFC As UnderfloorCircuit = CType(elem, UnderfloorCircuit)
                If UFC.PipeRoute Is Nothing Then
                    ' The route takes the circuit's name and the tube model of the floor-heating
                    ' default system, and table sizing is set on it next.
                    Dim newRoute As New Elements.PipeRoute(HeatProj, Elements.PipeRoute.RouteTypes.UnderfloorCircuit, UFC.Name, HeatProj.FloorHeatingSettings.DefaultSystem.TubeModel, 5.0)
                    newRoute.ModelSizing = Sizing.Table
                    UFC.PipeRoute = newRoute
                    HeatProj.PipeRoutes.Add(newRoute)
                End If
            End If
            ' Each connection pipe also has its outlet accessory list reversed.
            ' hv1004_SendAccessoriesToElements then appends that reversed list to the destination
            ' element's list.
            If TypeOf (elem) Is Elements.ConnectionPipe Then
                Dim CP As Elements.ConnectionPipe = CType(elem, Elements.ConnectionPipe)
                ' A pipe qualifies when either end touches an underfloor circuit.
                If (Not (CP.FromUnderfloorCircuit Is Nothing)) OrElse (Not (CP.ToUnderfloorCircuit Is Nothing)) Then
                    CP.PipeFluid = PipeRunningFluid.Fluid
                End If
                'rev<hv1010>
                CP.OutletAccessories.Reverse()
            End If
        Next
        ' Called after the loop, so the new routes and the reversed lists are already in place.
        hv1004_SendAccessoriesToElements(HeatProj)
        Return True
    End Function

    ''' <summary>
    ''' For each connection pipe, hands its inlet accessories to the source element's accessory list
    ''' whose final port lies closest to the pipe's first vertex. Its outlet accessories go to the
    ''' destination list closest to its last vertex. The pipe end is then moved onto that list's
    ''' updated final port. A pipe whose end element cannot hold accessory lists, or whose port
    ''' there is Nothing, keeps its accessories at that end.
    ''' </summary>
    Private Sub hv1004_SendAccessoriesToElements(ByVal HeatProj As HeatingProject)
        ' Initializes the geometry of the building before connecting the elements (send accessories), 
        ' because the location of the accessories depend on the connection points
        Dim tool As New Tools.HeatingExtraTools(HeatProj)
        HeatProj.Building.InitializeGeometry(tool.ElementsWithUpdateGeometryPriority)
        For Each cxnPipe As Piping.Elements.ConnectionPipe In GetPipes(HeatProj.Building, Nothing, Nothing, Nothing, Nothing, Nothing)
            'From the pipe goes to the Inlet element positioned closed by
            Dim cp As Elements.ConnectionPipe = cxnPipe
            ' TryCast yields Nothing for elements without accessory lists, which skips the
            ' nearest-list search.
            Dim fromElement As IPipeConnectableWithAccessories = TryCast(cp.FromIPipeConnectable, IPipeConnectableWithAccessories)
            Dim fromAccessoryList As PipeAccessoryCollection = Nothing
            If (Not (fromElement Is Nothing)) AndAlso (Not (cp.FromConnectionPort Is Nothing)) Then
                ' minDistance is read only after fromAccessoryList is set, so its initial zero
                ' never decides anything. Example: lists whose final ports are 0.30 and 0.05 from
                ' the vertex give the second list. An exact tie keeps the earlier list because the
                ' test is strict.
                Dim minDistance As Double
                Dim consideredPipePoint As Geometry.Vertex = cp.GetFinalPolyline3D(True, False).FirstVertex
                For Each currentAccessoryList As PipeAccessoryCollection In fromElement.ListsWithAccessories
                    Dim currentDistance As Double = consideredPipePoint.Distance3D(currentAccessoryList.FinalPort.Point)
                    If (fromAccessoryList Is Nothing) OrElse (currentDistance < minDistance) Then
                        fromAccessoryList = currentAccessoryList
                        minDistance = currentDistance
                    End If
                Next
            End If
            'MainAccessoryList as found in building
            If Not (fromAccessoryList Is Nothing) Then
                ' The pipe's accessories are appended after any already in the element list, and
                ' the pipe's own list is cleared so they are not held twice.
                fromAccessoryList.AddRange(cp.InletAccessories)
                cp.InletAccessories.Clear()
                ' The element's geometry is updated before FinalPort is read, so the point taken
                ' next reflects the accessories just added.
                cp.FromElement.UpdateGeometry(Nothing)
                'rev<hv1010>
                Dim newFromPoint As Geometry.Point = fromAccessoryList.FinalPort.Point
                'rev<hv1010>2
                'Workaround for VectorDraw 9 vertex doubles
                cp.FromPoint.X = newFromPoint.X
                cp.FromPoint.Y = newFromPoint.Y
                ' Coordinates are copied one by one into the existing FromPoint. Z is stored
                ' relative to the element's floor elevation, so a port at absolute Z 3.5 on a
                ' floor at elevation 3.0 gives 0.5.
                cp.FromPoint.Z = newFromPoint.Z - cp.FromElement.Floor.Elevation
            End If

            'From the pipe goes to the Outlet element positioned closed by
            Dim toElement As IPipeConnectableWithAccessories = TryCast(cp.ToIPipeConnectable, IPipeConnectableWithAccessories)
            Dim toAccessoryList As PipeAccessoryCollection = Nothing
            ' Mirrors the inlet side, using the polyline's last vertex and the pipe's outlet
            ' accessories.
            If (Not (toElement Is Nothing)) AndAlso (Not (cp.ToConnectionPort Is Nothing)) Then
                Dim minDistance As Double
                Dim consideredPipePoint As Geometry.Vertex = cp.GetFinalPolyline3D(True, False).LastVertex
                For Each currentAccessoryList As PipeAccessoryCollection In toElement.ListsWithAccessories
                    Dim currentDistance As Double = consideredPipePoint.Distance3D(currentAccessoryList.FinalPort.Point)
                    If (toAccessoryList Is Nothing) OrElse (currentDistance < minDistance) Then
                        toAccessoryList = currentAccessoryList
                        minDistance = currentDistance
                    End If
                Next
            End If
            'MainAccessoryList as found in building
            If Not (toAccessoryList Is Nothing) Then
                ' The outlet accessories, already reversed by the caller, go to the end of the
                ' nearest destination list.
                toAccessoryList.AddRange(cp.OutletAccessories)
                cp.OutletAccessories.Clear()
                cp.ToElement.UpdateGeometry(Nothing)
                'rev<hv1010>
                Dim newToPoint As Geometry.Point = toAccessoryList.FinalPort.Point
                'Workaround for VectorDraw 9 vertex doubles

                cp.ToPoint.X = newToPoint.X
                cp.ToPoint.Y = newToPoint.Y
                ' As at the start point, Z becomes relative to the destination element's floor
                ' elevation.
                cp.ToPoint.Z = newToPoint.Z - cp.ToElement.Floor.Elevation
            End If
        Next
    End Sub
    'rev<hv1010>
    Private Function ApplyVersion_1_0_1_0_Changes(ByVal doc As XmlDocument, ByVal errors As String) As Boolean
        ' Renames the accessory schema. Project accessory tables move under PipeAccessories with
        ' table/model naming, accessory references switch Family/Detail to Table/Model, and
        ' fittings and main manifolds rename their accessory links. Radiator models rename their
        ' built-in valve fields. Each manifold's separate inlet and outlet lists merge into one
        ' MainAccessoryLists container, while its bottom lists become secondary lists.
        Dim hvProject As XmlNode = doc.SelectSingleNode("/HeatingProject")

        'Update Accessories
        Dim nodes As XmlNodeList
        Dim node As XmlNode
        Dim node_new As XmlNode
        nodes = doc.SelectNodes("/HeatingProject/Accessories/Accessories_Item")
        'Create a new nodes
        Dim parent As XmlNode = GetChildNode(hvProject, "PipeAccessories", "", "")

        For Each node In nodes
            'Add new accessory to pipe accessories
            node_new = node.CloneNode(True)
            parent.AppendChild(node_new)
            'Rename Pipe accessories
            XMLUtil.RenameNode(node_new, "PipeAccessories_Item")
            'Change name of the pipe table
            node_new.Attributes("type").Value = "Products.PipeAccessoryTable"
            'Rename pipe accessory table
            RenameNode(node_new, "./Details", "Models")
            RenameNode(node_new, "./Family", "Modeler")
            RenameNode(node_new, "./Comments", "Notes")
            Dim ChildNode As XmlNode
            ' This selection uses the old Details_Item name, so it runs after Details becomes
            ' Models but before each item is renamed.
            For Each ChildNode In node_new.SelectNodes("./Models/Details_Item")
                XMLUtil.RenameNode(ChildNode, "Models_Item")
                'Change name of the pipe model
                ChildNode.Attributes("type").Value = "Products.PipeAccessoryModel"
                'Rename pipe accessory model
                '*** rename models Product Numbers
                Dim TestFound As Boolean = True
                ' TestFound is always True, so each test means "this prefixed product number is
                ' non-empty". The prefixes are tried in a fixed order, and only the first
                ' non-empty one is renamed to CatalogueNo together with its data sheet. A model
                ' carrying two prefixed numbers keeps the second under its old names.
                If TestFound = (GetPropertyValue(ChildNode, "./CIMBERIOProductNo", "") <> "") Then
                    RenameNode(ChildNode, "./CIMBERIOProductNo", "CatalogueNo")
                    RenameNode(ChildNode, "./CIMBERIOProductDataSheet", "ProductDataSheet")
                Else
                    If TestFound = (GetPropertyValue(ChildNode, "./COMAPProductNo", "") <> "") Then
                        RenameNode(ChildNode, "./COMAPProductNo", "CatalogueNo")
                        RenameNode(ChildNode, "./COMAPProductDataSheet", "ProductDataSheet")
                    Else
                        If TestFound = (GetPropertyValue(ChildNode, "./DANFOSSProductNo", "") <> "") Then
                            RenameNode(ChildNode, "./DANFOSSProductNo", "CatalogueNo")
                            RenameNode(ChildNode, "./DANFOSSProductDataSheet", "ProductDataSheet")
                        Else
                            If TestFound = (GetPropertyValue(ChildNode, "./GIACOMINIProductNo", "") <> "") Then
                                RenameNode(ChildNode, "./GIACOMINIProductNo", "CatalogueNo")
                                RenameNode(ChildNode, "./GIACOMINIProductDataSheet", "ProductDataSheet")
                            Else
                                If TestFound = (GetPropertyValue(ChildNode, "./HONEYWELLProductNo", "") <> "") Then
                                    RenameNode(ChildNode, "./HONEYWELLProductNo", "CatalogueNo")
                                    RenameNode(ChildNode, "./HONEYWELLProductDataSheet", "ProductDataSheet")
                                Else
                                    If TestFound = (GetPropertyValue(ChildNode, "./HEIMEIERProductNo", "") <> "") Then
                                        RenameNode(ChildNode, "./HEIMEIERProductNo", "CatalogueNo")
                                        RenameNode(ChildNode, "./HEIMEIERProductDataSheet", "ProductDataSheet")
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' Only the PipeAccessories copy remains afterwards.
            RemoveNode(node)
        Next

        Dim FamilyDetailAccessoryChildNode As XmlNode
        For Each FamilyDetailAccessoryChildNode In doc.SelectNodes("//*[@type='Products.ElementAccessories.PipeAccessory'] | //*[@type='Products.ElementAccessories.RadiatorKitAccessory']")
            RenameNode(FamilyDetailAccessoryChildNode, "./Family", "Table")
            RenameNode(FamilyDetailAccessoryChildNode, "./Detail", "Model")
        Next

        Dim AccessoryDetailChildNode As XmlNode
        ' Pipe fittings and main manifolds keep their accessory links but under table/model names.
        For Each AccessoryDetailChildNode In doc.SelectNodes("//*[@type='Heating.Elements.PipeFitting'] | //*[@type='Heating.Elements.MainManifold']")
            RenameNode(AccessoryDetailChildNode, "./Accessory", "AccessoryTable")
            RenameNode(AccessoryDetailChildNode, "./AccessoryDetail", "AccessoryModel")
        Next

        Dim BuiltInValveChildNode As XmlNode
        'Radiator model built-in valve
        For Each BuiltInValveChildNode In doc.SelectNodes("//*[@type='Products.RadiatorModel']")
            ' Built-in valve references on radiator models follow the same table/model naming.
            RenameNode(BuiltInValveChildNode, "./BuiltInValve_Family", "BuiltInValve_Τable")
            RenameNode(BuiltInValveChildNode, "./BuiltInValve_Detail", "BuiltInValve_Model")
        Next

        Dim MEPChildNode As XmlNode
        ' Each manifold gets four MainAccessoryLists_Item entries in fixed order: inlet 1, inlet
        ' 2, outlet 1, outlet 2. An entry is created even when the old list is missing, so each
        ' list keeps the same position inside MainAccessoryLists for every manifold.
        For Each MEPChildNode In doc.SelectNodes("//*[@type='Heating.Elements.Manifold']")
            ' Inlet1
            Dim node11 As XmlNode
            Dim node11new As XmlNode
            Dim nodechild11new As XmlNode
            Dim accessoriesList12 As XmlNode
            node11 = MEPChildNode
            ' Create new MainAccessoryLists
            nodechild11new = CreateNode(node11, "MainAccessoryLists", "", "")
            accessoriesList12 = CreateNode(nodechild11new, "MainAccessoryLists_Item", "", "")
            ' Old items are deep-copied into the new entry and renamed, and the originals go away
            ' when their container is removed just after.
            For Each nodechild11 As XmlNode In node11.SelectNodes("./InletAccessories1/InletAccessories1_Item")
                node11new = nodechild11.CloneNode(True)
                accessoriesList12.AppendChild(node11new)
                XMLUtil.RenameNode(node11new, "MainAccessoryLists_Item_Item")
            Next
            Dim node1to11 As XmlNode = node11.SelectSingleNode("./InletAccessories1")
            ' remove InletAccessories1
            If node1to11 IsNot Nothing Then
                ' The removal is guarded because the old list may be absent.
                node11.RemoveChild(node1to11)
            End If
            ' Inlet2
            Dim node12 As XmlNode
            Dim node12new As XmlNode
            node12 = MEPChildNode
            ' accessoriesList12 is reused as the current target entry for each of the four lists
            ' in turn.
            accessoriesList12 = CreateNode(nodechild11new, "MainAccessoryLists_Item", "", "")
            For Each nodechild12 As XmlNode In node12.SelectNodes("./InletAccessories2/InletAccessories2_Item")
                node12new = nodechild12.CloneNode(True)
                accessoriesList12.AppendChild(node12new)
                XMLUtil.RenameNode(node12new, "MainAccessoryLists_Item_Item")
            Next
            Dim node1to12 As XmlNode = node12.SelectSingleNode("./InletAccessories2")
            ' remove InletAccessories2
            If node1to12 IsNot Nothing Then
                node12.RemoveChild(node1to12)
            End If
            ' Outlet1
            Dim node21 As XmlNode
            Dim node21new As XmlNode
            node21 = MEPChildNode
            accessoriesList12 = CreateNode(nodechild11new, "MainAccessoryLists_Item", "", "")
            For Each nodechild21 As XmlNode In node21.SelectNodes("./OutletAccessories1/OutletAccessories1_Item")
                node21new = nodechild21.CloneNode(True)
                accessoriesList12.AppendChild(node21new)
                XMLUtil.RenameNode(node21new, "MainAccessoryLists_Item_Item")
            Next
            Dim node1to21 As XmlNode = node21.SelectSingleNode("./OutletAccessories1")
            ' remove OutletAccessories1
            If node1to21 IsNot Nothing Then
                node21.RemoveChild(node1to21)
            End If
            ' Outlet2
            Dim node22 As XmlNode
            Dim node22new As XmlNode
            node22 = MEPChildNode
            accessoriesList12 = CreateNode(nodechild11new, "MainAccessoryLists_Item", "", "")
            For Each nodechild22 As XmlNode In node22.SelectNodes("./OutletAccessories2/OutletAccessories2_Item")
                node22new = nodechild22.CloneNode(True)
                accessoriesList12.AppendChild(node22new)
                XMLUtil.RenameNode(node22new, "MainAccessoryLists_Item_Item")
            Next
            Dim node1to22 As XmlNode = node22.SelectSingleNode("./OutletAccessories2")
            ' remove OutletAccessories2
            If node1to22 IsNot Nothing Then
                node22.RemoveChild(node1to22)
            End If
            ' Bottom
            Dim node_Bottom As XmlNode
            Dim node_Secondaryin As XmlNode
            Dim node_Secondaryins As XmlNode
            ' Bottom lists are renamed in place rather than copied. The innermost items are
            ' renamed before the item holding them, and the container is renamed last.
            node_Bottom = MEPChildNode.SelectSingleNode("./BottomAccessoryLists")
            If node_Bottom IsNot Nothing Then
                For Each node_Secondaryin In node_Bottom.SelectNodes("./BottomAccessoryLists_Item")
                    For Each node_Secondaryins In node_Secondaryin.SelectNodes("./BottomAccessoryLists_Item_Item")
                        XMLUtil.RenameNode(node_Secondaryins, "SecondaryAccessoryLists_Item_Item")
                    Next
                    XMLUtil.RenameNode(node_Secondaryin, "SecondaryAccessoryLists_Item")
                Next
                ' Rename BottomAccessoryLists to SecondaryAccessoryLists
                XMLUtil.RenameNode(node_Bottom, "SecondaryAccessoryLists")
            End If
        Next
        Return True
    End Function
    'rev<hv1010>
    Private Function ApplyVersion_1_0_1_0_Normalization(ByVal HeatProj As HeatingProject, ByVal errors As String, ByRef UpdatedAccessories As Boolean) As Boolean
        ' Ensures a rigid default piping system is set to the first HVACDuct system. Adds one new
        ' FlexiblePipe_ALUPEX system and makes it the default for both flexible slots. Then
        ' updates fitting accessories and fills empty radiator-settings slots from the user
        ' library.
        If UpdatedAccessories = False Then
            HeatProj.UpdateAllAccessoriesFromLibrary()
            UpdatedAccessories = True
        End If
        ' DefaultPipingSystem
        'rev<hv1014>
        'When creating a default project, the basic IP Codes with "Fs" and "Fw" are added which are not needed 
        'in heating MEP (supply and return lines may have water and air).

        ' Check whether the default pipe system in the HeatingProj was found to be selected to be
        'the Rigid default system (Ducts) and now need to be renamed to it to define the proper
        'Rigid default system
        If HeatProj.PipeSettings.PipingSystems.Count = 0 Then
            ' An empty list gets a default HVACDuct system, so the search below finds it. A
            ' non-empty list without any HVACDuct system leaves DefaultRigidPipingSystem as it
            ' was.
            Dim newPS As PipingSystem = New PipingSystem(PipingSystem.Types.HVACDuct)
            HeatProj.PipeSettings.SetDefaultValuesToPipingSystem(newPS)
            HeatProj.PipeSettings.PipingSystems.Add(newPS)
        End If
        ' The first HVACDuct system in list order becomes the rigid default.
        For Each pipesys As PipingSystem In HeatProj.PipeSettings.PipingSystems
            If pipesys.SystemType = PipingSystem.Types.HVACDuct Then
                HeatProj.PipeSettings.DefaultRigidPipingSystem = pipesys
                Exit For
            End If
        Next

        ' Add in the HeatingProject a new Piping Systems sub-item, requested for Pipes 
        'that this element's geometry is not plain (firstly the UnderFloorCircuit).
        Dim addPS As PipingSystem = New PipingSystem(PipingSystem.Types.FlexiblePipe_ALUPEX)

        ' Added unconditionally on every call; only the version gate in UpgradeXmlFile keeps an
        ' upgrade from adding it more than once.
        HeatProj.PipeSettings.SetDefaultValuesToPipingSystem(addPS)
        HeatProj.PipeSettings.PipingSystems.Add(addPS)

        ' Set all default flexible piping systems to the new Piping Systems element to handle 
        ' the PipeLink usage of flexible pipes in the new piping system.
        HeatProj.PipeSettings.DefaultFlexiblePipingSystem = addPS
        ' Both flexible defaults point at the same new instance.
        HeatProj.PipeSettings.DefaultFlexibleAluminiumDuctPipingSystem = addPS

        hv1010_CorrectFittingAccessories(HeatProj)
        hv1010_FillRadiatorSettingsReferences(HeatProj)
        Return True
    End Function

    'rev<hv1010>
    Private Sub hv1010_CorrectFittingAccessories(ByVal HeatProj As HeatingProject)
        'Case XML version <=1.0.0.3 and normalization version currently =1.0.1.1
        'Be aware that in normalization of version 1.0.1.0 the accessories lists were moved from pipe fittings under
        'the matching connection pipes accessories, if any. After that point in normalization and at runtime
        'the AccessoryModel property of the PipeFitting indicates the accessory model of the pipe fitting it self
        'as a physical element (independently of whether the fitting is coupling pipes as in case before version 
        'V.1.0.1.0 of normalization nor not.
        'So fixes in runtime code take place so that radiator updated accessories update in project upgrade
        'takes hold, meaning that hereafter upgraded project may not be reopened by previous versions of application.
        'Upgraded projects may be reopened by first version of V10.2.1 for cold, 10.3.2 for heating.
        'So, below for projects until first version of V10.2.1 for cold, 10.3.2 for heating is fixed as follows
        'rev<hv1010>
        Dim PipeFittings As New Generic.List(Of PipeFitting)
        ' Only fittings whose AccessoryModel is still Nothing are collected and passed to
        ' UpdateFittingsAccessory in one batch; fittings that already have a model are left alone.
        ' With no such fittings, an empty list is passed.
        For Each elem In HeatProj.Building.Elements
            Dim PF As PipeFitting = TryCast(elem, PipeFitting)
            If PF IsNot Nothing Then
                If PF.AccessoryModel Is Nothing Then
                    PipeFittings.Add(PF)
                End If
            End If
        Next
        Piping.Tools.PipeTool.UpdateFittingsAccessory(HeatProj, PipeFittings)
    End Sub

    'rev<hv1010>
    Private Sub hv1010_FillRadiatorSettingsReferences(ByVal HeatProj As HeatingProject)
        Dim radSettings As RadiatorSettings = HeatProj.RadiatorSettings

        ' The library is the cached user library of pipe accessories, taken in the project's
        ' units.
        Dim UINLib As Piping.Products.PipeAccessoriesLibrary = VelmeMex.Products.Manager.Instance.GetCachedLibrary(VelmeMex.Products.Categories.PipeAccessories, VelmeMex.Libraries.LibraryType.User, HeatProj.Units)

        radSettings.Project = HeatProj
        If radSettings.ThermostaticHead Is Nothing Then
            radSettings.ThermostaticHead = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.ThermostaticHeads, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemInletValveStraight Is Nothing Then
            radSettings.TwoPipeSystemInletValveStraight = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemInletValveStraight, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemInletValveAngle Is Nothing Then
            radSettings.TwoPipeSystemInletValveAngle = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemInletValveAngle, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemOutletValveStraight Is Nothing Then
            radSettings.TwoPipeSystemOutletValveStraight = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemOutletValveStraight, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemOutletValveAngle Is Nothing Then
            radSettings.TwoPipeSystemOutletValveAngle = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemOutletValveAngle, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemDoubleValveFloorConnection Is Nothing Then
            radSettings.TwoPipeSystemDoubleValveFloorConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemDoubleValveFloorConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemDoubleValveWallConnection Is Nothing Then
            radSettings.TwoPipeSystemDoubleValveWallConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemDoubleValveWallConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemValveKitFloorConnection Is Nothing Then
            radSettings.TwoPipeSystemValveKitFloorConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemValveKitFloorConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemValveKitWallConnection Is Nothing Then
            radSettings.TwoPipeSystemValveKitWallConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemValveKitWallConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.SinglePipeSystemValveKitFloorConnection Is Nothing Then
            radSettings.SinglePipeSystemValveKitFloorConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.SinglePipeSystemValveKitFloorConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.SinglePipeSystemValveKitWallConnection Is Nothing Then
            radSettings.SinglePipeSystemValveKitWallConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.SinglePipeSystemValveKitWallConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.SinglePipeSystemDoubleValveFloorConnection Is Nothing Then
            radSettings.SinglePipeSystemDoubleValveFloorConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.SinglePipeSystemDoubleValveFloorConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.SinglePipeSystemDoubleValveWallConnection Is Nothing Then
            radSettings.SinglePipeSystemDoubleValveWallConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.SinglePipeSystemDoubleValveWallConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.SinglePipeSystemBathroomValveFloorConnection Is Nothing Then
            radSettings.SinglePipeSystemBathroomValveFloorConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.SinglePipeSystemBathroomValveFloorConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.SinglePipeSystemBathroomValveWallConnection Is Nothing Then
            radSettings.SinglePipeSystemBathroomValveWallConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.SinglePipeSystemBathroomValveWallConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemBathroomValveFloorConnection Is Nothing Then
            radSettings.TwoPipeSystemBathroomValveFloorConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemBathroomValveFloorConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
        If radSettings.TwoPipeSystemBathroomValvewallConnection Is Nothing Then
            radSettings.TwoPipeSystemBathroomValvewallConnection = HeatProj.GetSameAccessoryModel(UINLib.FindAccessories(PipeAccessoryTable.PrimaryFunction.TwoPipeSystemBathroomValvewallConnection, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing, Nothing)(0).Models(0))
        End If
    End Sub

    ''' <summary>
    ''' Re-orients accessories on element lists and resizes pipe accessories and fittings. Every
    ''' accessory in a list whose element port flows outward has InvertDirection toggled; a second
    ''' run would toggle it back, so only the version gate limits it to once. Each connection pipe's
    ''' outlet accessories are then sized from its route model's Port1. Finally, every project route
    ''' sizes its fittings and edge adapters.
    ''' </summary>
    Private Function ApplyVersion_1_0_1_1_Normalization(ByVal HeatProj As HeatingProject, ByVal errors As String) As Boolean
        'rev<hv1012>
        'rev<hv1015>2 Fixes applied at 1008 normalization do not apply any more. changed back
        'rev<hv1011>
        'Version 1.0.1.0 and 1.0.1.1 of normalization were calling function hv1010_SendAccessoriesToElements
        '(at different positions in metrics normalization call sequence) in order to move the accessories
        'assigned to pipes, down to elements (delivery and return collectors). This operation was not always
        'executed. Its producer code has been removed as the operation has been transferred to normalization
        'of projects saved of version 1.0.0.8 or less, in metrics.
        'In cold persisted version changes from 1.0.0.8 to 1.0.1.0 are first applied (see in cold project
        'updater class, function ApplyVersion_1_0_1_0_Changes) and then the ApplyVersion_1_0_1_1_Normalization.

        'rev<hv1018>
        'The inlet and outlet Point of most pipes, are cut at the perimeter of the collectors. This normalization
        'operation, moved the accessories assigned to pipes, at the collectors to reflect the correct position of
        'their connection points.

        'rev<ap1001>
        'The next part of the normalization version 1.0.1.1 is actually called in the ExtendedProject.open method
        'for projects of all types.
        'Upgrades Fittings
        'rev<hv1018>
        Dim extraTool As Tools.HeatingExtraTools = New Tools.HeatingExtraTools(HeatProj)
        ' Geometry is initialized first, in the priority order the heating tool supplies, before
        ' ports and flow directions are read below.
        HeatProj.Building.InitializeGeometry(extraTool.ElementsWithUpdateGeometryPriority)

        For Each elem As Architectural.Elements.Element In HeatProj.Building.Elements
            Dim elemPipeCxn As IPipeConnectableWithAccessories = TryCast(elem, IPipeConnectableWithAccessories)
            'Element can accommodate accessory list -> Upgrade orientation
            If (elemPipeCxn Is Nothing) Then Continue For
            For Each apList As PipeAccessoryCollection In elemPipeCxn.ListsWithAccessories
                'Invert direction for accessories that are outwards directed
                If (apList.ElementPort.FlowDirection = Piping.Products.ModelConnection.Directions.Outflow) Then
                    ' Only lists on Outflow ports flip; Inflow lists keep their direction.
                    ' Example: an accessory with InvertDirection False on an Outflow port becomes
                    ' True.
                    For Each accessory As PipeAccessory In apList
                        accessory.InvertDirection = Not (accessory.InvertDirection)
                    Next
                End If
                'rev<hv1013>
                Dim pCxn As PipeLink = elemPipeCxn.GetPipeLink(apList.ElementPort)
                If (Not (pCxn Is Nothing)) AndAlso (Not (pCxn.Pipe Is Nothing)) Then
                End If
            Next
        Next
        'rev<hv1016>
        For Each cxnPipe As Elements.ConnectionPipe In GetPipes(HeatProj.Building, Nothing, Nothing, Nothing, Nothing, Nothing)
            For Each acc As PipeAccessory In cxnPipe.OutletAccessories
            Next
            ' Every pipe's outlet accessories are sized against Port1 of its own route's model.
            cxnPipe.OutletAccessories.SizeAccessories(cxnPipe.PipeRoute.Model.Port1, True)
        Next
        For Each cxnPipeRoute As Piping.Elements.PipeRoute In HeatProj.PipeRoutes
            cxnPipeRoute.SizeFittingsAndEdgeAapters()
        Next

        Return True
    End Function
#End Region

End Class
