' Builds WinForms tool strips for a VectorDraw document and routes their clicks, and clicks from
' toolset tools, into one string-keyed command dispatcher. Each button carries its target document
' in Tag and its command in Name, and the default click handler reads both and passes them to
' VDrawToolAction. The dispatcher upper-cases the command, cancels any running action unless the
' command is a mode toggle, then runs the matching VectorDraw action or sets a document mode flag.
' UpdateVDrawTools works in the other direction, copying snap, grid, ortho and object-snap state
' from the document onto toolset state buttons. The Tool and framed-control overloads resolve the
' active document and a value before reaching the string overload.
Imports System.Collections.Generic
Imports System.Linq
Imports VelmeMex.Imaging
Imports vdObjects = VectorDraw.Professional.vdObjects
Imports VelmeMex.Units
Imports vdFigures = VectorDraw.Professional.vdFigures
Imports VelmeMex.vdUtil
Imports VelmeMex.Undo
Imports System.Runtime.CompilerServices
Imports System.IO
Imports System.Windows.Forms

Namespace Applications.WindowsForms
	''' <summary>
	''' All members are Shared and the class keeps no state, so the document a button acts on
	''' travels with each item in its Tag rather than being stored here.
	''' </summary>
	Public Class ToolsHandler
		''' <summary>
		''' Returns a new strip on each call. Item Names double as command keys that VDrawToolAction
		''' matches after ToUpper, so renaming an item changes which command its click runs. When no
		''' handler is given, toolClick is wired to every button.
		''' </summary>
		Public Shared Function GetVDrawToolStrip(Document As vdObjects.vdDocument, Optional ToolClickHandler As EventHandler = Nothing) As System.Windows.Forms.ToolStrip
			If ToolClickHandler Is Nothing Then ToolClickHandler = AddressOf toolClick
			Dim VDrawToolStrip As New System.Windows.Forms.ToolStrip
			' Named "labelCoord" so a caller can find it by key and write cursor coordinates into
			' it; nothing in this class updates the text after creation.
			VDrawToolStrip.Items.Add(New ToolStripLabel("0.0000, 0.0000, 0.0000", Nothing, False, Nothing, "labelCoord"))
			VDrawToolStrip.Items.Add(New ToolStripSeparator)
			VDrawToolStrip.Items.Add(New ToolStripButton("Save as...", Utils.GetImage("Common\save_drawing.png"), ToolClickHandler, "VDSaveAs"))
			VDrawToolStrip.Items.Add(New ToolStripButton("Print", Utils.GetImage("Common\print-vista.png"), ToolClickHandler, "VDPrint"))
			VDrawToolStrip.Items.Add(New ToolStripButton("Layers", Utils.GetImage("Common\layers.png"), ToolClickHandler, "VDLayers"))
			VDrawToolStrip.Items.Add(New ToolStripSeparator)
			VDrawToolStrip.Items.Add(New ToolStripButton("Zoom Extends", Utils.GetImage("Drawings\zoom-extends-16.png"), ToolClickHandler, "VDZoomExtends"))
			VDrawToolStrip.Items.Add(New ToolStripButton("Zoom window", Utils.GetImage("Drawings\zoom-window-16.png"), ToolClickHandler, "VDZoomWindow"))
			VDrawToolStrip.Items.Add(New ToolStripButton("Zoom out", Utils.GetImage("Drawings\zoom-out-16.png"), ToolClickHandler, "VDZoomOut"))
			VDrawToolStrip.Items.Add(New ToolStripButton("Zoom in", Utils.GetImage("Drawings\zoom-in-16.png"), ToolClickHandler, "VDZoomIn"))
			VDrawToolStrip.Items.Add(New ToolStripButton("Zoom previous", Utils.GetImage("Drawings\zoom-previous-16.png"), ToolClickHandler, "VDZoomPrevious"))
			VDrawToolStrip.Items.Add(New ToolStripButton("Pan", Utils.GetImage("Drawings\pan32.png"), ToolClickHandler, "VDPan"))
			VDrawToolStrip.Items.Add(New ToolStripSeparator)
			VDrawToolStrip.Items.Add(New ToolStripButton("Ortho", Utils.GetImage("Drawings\ortho_16.png"), ToolClickHandler, "VDOrtho"))
			VDrawToolStrip.Items.Add(New ToolStripButton("Osnap", Utils.GetImage("Drawings\osnap_insertion.png"), ToolClickHandler, "VDOsnap"))
			VDrawToolStrip.Items.Add(New ToolStripSeparator)
			VDrawToolStrip.Items.Add(New ToolStripLabel("", Nothing, False, Nothing, "labelFile"))

			' Every item, including separators and both labels, gets the document as Tag and
			' image-only display; the two labels have no image, so they are switched back to text
			' display below or they would show nothing.
			For Each Item As ToolStripItem In VDrawToolStrip.Items
				Item.Tag = Document
				Item.DisplayStyle = ToolStripItemDisplayStyle.Image
			Next
			VDrawToolStrip.Items("labelFile").DisplayStyle = ToolStripItemDisplayStyle.Text
			VDrawToolStrip.Items("labelFile").AutoToolTip = False
			VDrawToolStrip.Items("labelCoord").DisplayStyle = ToolStripItemDisplayStyle.Text
			' With AutoSize off and a fixed width of 145, the label keeps its size however long
			' the coordinate text becomes.
			VDrawToolStrip.Items("labelCoord").AutoSize = False
			VDrawToolStrip.Items("labelCoord").Width = 145
			' CheckOnClick makes the button flip its own Checked state before Click is raised, so
			' toolClick hands the new state to VDrawToolAction as the value.
			CType(VDrawToolStrip.Items("VDOrtho"), ToolStripButton).CheckOnClick = True
			CType(VDrawToolStrip.Items("VDOrtho"), ToolStripButton).Checked = Document.OrthoMode
			CType(VDrawToolStrip.Items("VDOsnap"), ToolStripButton).CheckOnClick = True
			' Object snap counts as on whenever the onothing bit is clear. For example, with only
			' OnEndPoint set, the And yields no onothing bit and the button starts checked; once
			' onothing is set, it starts unchecked whatever other mode bits are present.
			CType(VDrawToolStrip.Items("VDOsnap"), ToolStripButton).Checked = Not ((Document.osnapMode And VectorDraw.Geometry.OsnapMode.onothing) = VectorDraw.Geometry.OsnapMode.onothing)
			Return VDrawToolStrip
		End Function

		''' <summary>
		''' Appends to an existing strip. The Tag and display loop at the end walks all items in the
		''' strip, so items that were already there also get this document as Tag and image-only
		''' display.
		''' </summary>
		Public Shared Sub AddViewButtons(toolstrip As ToolStrip, Document As vdObjects.vdDocument, Optional Handler As EventHandler = Nothing)
			If Handler Is Nothing Then Handler = AddressOf toolClick
			For Each view As String In New List(Of String) From {"Top", "Bottom", "Left", "Right", "Front", "Back"}
				' A name such as "VDVIEWTop" becomes "VDVIEWTOP" after ToUpper in the dispatcher
				' and matches the View3D_VTop case; the iso loop below builds "VDVIEWSE" and
				' similar names the same way but loads the "_iso_view" images.
				toolstrip.Items.Add(New ToolStripButton(view & " view", Utils.GetImage("Drawings\vd_" & view & "_view.png"), Handler, "VDVIEW" & view))
			Next
			For Each view As String In New List(Of String) From {"SE", "SW", "NE", "NW"}
				toolstrip.Items.Add(New ToolStripButton(view & " view", Utils.GetImage("Drawings\vd_" & view & "_iso_view.png"), Handler, "VDVIEW" & view))
			Next
			toolstrip.Items.Add(New ToolStripSeparator)
			toolstrip.Items.Add(New ToolStripButton("Rotate 3D", Utils.GetImage("Drawings\rotate3d_16.png"), Handler, "VD3DROTATE"))
			toolstrip.Items.Add(New ToolStripSeparator)
			toolstrip.Items.Add(New ToolStripButton("Zoom extends", Utils.GetImage("Drawings\zoom-extends-16.png"), Handler, "VDZoomExtends"))
			toolstrip.Items.Add(New ToolStripButton("Zoom out", Utils.GetImage("Drawings\zoom-out-16.png"), Handler, "VDZoomOut"))
			toolstrip.Items.Add(New ToolStripButton("Zoom in", Utils.GetImage("Drawings\zoom-in-16.png"), Handler, "VDZoomIn"))
			toolstrip.Items.Add(New ToolStripSeparator)
			' These three names have no VD prefix; the dispatcher lists WIREFRAME, HIDE and RENDER
			' as aliases so they still reach the 3D view actions.
			toolstrip.Items.Add(New ToolStripButton("Wireframe", Utils.GetImage("Drawings\wireframe_16.png"), Handler, "Wireframe"))
			toolstrip.Items.Add(New ToolStripButton("Hide", Utils.GetImage("Drawings\hide_16.png"), Handler, "Hide"))
			toolstrip.Items.Add(New ToolStripButton("Render", Utils.GetImage("Drawings\render_16.png"), Handler, "Render"))
			For Each Item As ToolStripItem In toolstrip.Items
				Item.Tag = Document
				Item.DisplayStyle = ToolStripItemDisplayStyle.Image
			Next
		End Sub

		''' <summary>
		''' Default handler for both builders. The exact type comparison means only plain
		''' ToolStripButton senders are acted on; labels, separators and subclasses are ignored.
		''' Buttons without CheckOnClick report Checked as False, and the dispatcher ignores the
		''' value for their commands.
		''' </summary>
		Private Shared Sub toolClick(sender As Object, e As EventArgs)
			If sender.GetType() Is GetType(ToolStripButton) Then
				Dim but = CType(sender, ToolStripButton)
				' The Tag was set by GetVDrawToolStrip or AddViewButtons; when it is Nothing the
				' dispatcher returns "" without doing anything.
				Dim Document = CType(but.Tag, vdObjects.vdDocument)
				VDrawToolAction(but.Name, Document, but.Checked)
			End If
		End Sub

		Public Shared Sub UpdateVDrawRibbonTools()
		End Sub

		''' <summary>
		''' Pushes document state onto toolset state buttons and should be called after the
		''' document's modes change so the buttons match. Returns without touching any tool when Doc
		''' is Nothing.
		''' </summary>
		Public Shared Sub UpdateVDrawTools(toolset As VelmeMex.WindowsForms.Toolsets.Toolset, Doc As vdObjects.vdDocument)
			If Doc Is Nothing Then Return
			CType(toolset.GetTool("VDSnap"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = Doc.SnapMode
			CType(toolset.GetTool("VDGrid"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = Doc.GridMode
			CType(toolset.GetTool("VDOrtho"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = Doc.OrthoMode
			' Same onothing test as GetVDrawToolStrip: the Osnap button is checked whenever that
			' bit is clear.
			CType(toolset.GetTool("VDOsnap"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = Not ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.onothing) = VectorDraw.Geometry.OsnapMode.onothing)
			' The group of individual snap modes is shown only while the Osnap button is checked,
			' so it hides as soon as object snap is switched off.
			If CType(toolset.GetTool("VDOsnap"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked Then
				toolset.GetGroup("GroupVDrawOSnap").Visible = True
			Else
				toolset.GetGroup("GroupVDrawOSnap").Visible = False
			End If
			' Each mode button reflects only its own bit and ignores onothing, so the buttons keep
			' their state while object snap as a whole is off.
			CType(toolset.GetTool("VDEndPoint"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnEndPoint) = VectorDraw.Geometry.OsnapMode.OnEndPoint)
			CType(toolset.GetTool("VDMidPoint"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnMidPoint) = VectorDraw.Geometry.OsnapMode.OnMidPoint)
			CType(toolset.GetTool("VDCenter"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnCenter) = VectorDraw.Geometry.OsnapMode.OnCenter)
			CType(toolset.GetTool("VDApparentInt"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnApparentInt) = VectorDraw.Geometry.OsnapMode.OnApparentInt)
			CType(toolset.GetTool("VDInsertion"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnInsertion) = VectorDraw.Geometry.OsnapMode.OnInsertion)
			CType(toolset.GetTool("VDPerpendicular"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnPerpendicular) = VectorDraw.Geometry.OsnapMode.OnPerpendicular)
			CType(toolset.GetTool("VDNearest"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnNearest) = VectorDraw.Geometry.OsnapMode.OnNearest)
			CType(toolset.GetTool("VDNode"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnNode) = VectorDraw.Geometry.OsnapMode.OnNode)
			CType(toolset.GetTool("VDIntersection"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnIntersection) = VectorDraw.Geometry.OsnapMode.OnIntersection)
			CType(toolset.GetTool("VDQuadrant"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnQuadrant) = VectorDraw.Geometry.OsnapMode.OnQuadrant)
			CType(toolset.GetTool("VDTangent"), VelmeMex.WindowsForms.Toolsets.StateButton).Checked = ((Doc.osnapMode And VectorDraw.Geometry.OsnapMode.OnTangent) = VectorDraw.Geometry.OsnapMode.OnTangent)
		End Sub

		''' <summary>
		''' Chooses the value by tool type: a StateButton sends its Checked state, a Combobox sends
		''' its Value, and any other tool sends no value. The tool's Key is the command, and the
		''' document is the active document of the framed control's base control.
		''' </summary>
		Public Shared Function VDrawToolAction(tool As VelmeMex.WindowsForms.Toolsets.Tool, VDFramed As vdControls.vdFramedControl) As Object
			If TypeOf tool Is VelmeMex.WindowsForms.Toolsets.StateButton Then
				Return VDrawToolAction(tool.Key, VDFramed.BaseControl.ActiveDocument, CType(tool, VelmeMex.WindowsForms.Toolsets.StateButton).Checked)
			ElseIf TypeOf tool Is VelmeMex.WindowsForms.Toolsets.Combobox Then
				Return VDrawToolAction(tool.Key, VDFramed.BaseControl.ActiveDocument, CType(tool, VelmeMex.WindowsForms.Toolsets.Combobox).Value)
			Else
				Return VDrawToolAction(tool.Key, VDFramed.BaseControl.ActiveDocument)
			End If
		End Function

		''' <summary>
		''' Runs a command on the framed control's active document with no value, so toggle commands
		''' reached this way set their mode to False.
		''' </summary>
		Public Shared Function VDrawToolAction(Command As String, VDFramed As vdControls.vdFramedControl) As Object
			Return VDrawToolAction(Command, VDFramed.BaseControl.ActiveDocument)
		End Function

		''' <summary>
		''' Central dispatcher. Returns "" when there is no document, the path for VDSAVE, and
		''' Nothing in every other case, including unknown commands, which match no case in the
		''' second Select.
		''' </summary>
		Public Shared Function VDrawToolAction(Command As String, Document As vdObjects.vdDocument, Optional ByVal value As Object = Nothing) As Object
			If Document Is Nothing Then Return ""
			Select Case Command.ToUpper()
				' Toggle commands only change document flags, so they leave any running user
				' action alone; a user can switch snap or ortho in the middle of drawing.
				Case "VDSNAP", "VDOSNAP", "VDGRID", "VDORTHO", "VDENDPOINT", "VDMIDPOINT", "VDCENTER", "VDAPPARENTINT", "VDINSERTION", "VDPERPENDICULAR", "VDNEAREST", "VDNODE", "VDINTERSECTION", "VDQUADRANT", "VDTANGENT"
				'to handle the vdrawtoolbar checked properties
				Case Else
					' Every other command, including unrecognised ones, first cancels the running
					' command action. Setting Capture to True and then False leaves the action
					' control without mouse capture, whatever its state was before.
					Document.CommandAction.Cancel()
					If Document.ActionControl IsNot Nothing Then
						Document.ActionControl.Capture = True
						Document.ActionControl.Capture = False
					End If
			End Select

			Select Case Command.ToUpper()
				Case "VDSAVE"
					' The value must hold the target path; the same path is returned to the
					' caller.
					Dim path As String = value.ToString()
					Document.SaveAs(path)
					Return path
				Case "VDSAVEAS"
					Dim ErrorMessage As String = ""
					Dim path As String = ""
					' The value is optional here; without it the save dialog starts with an empty
					' path. Only an Abort result shows the error text, and every other dialog
					' result returns silently.
					If Not value Is Nothing Then path = value.ToString()
					Dim DialogResult As Windows.Forms.DialogResult = VelmeMex.vdUtil.Documents.SaveDocumentWithDialog(Document, path, "", "", VelmeMex.Drawings.Constants.AutoCADVersions.CurrentDocumentVersion, ErrorMessage)
					If DialogResult = Windows.Forms.DialogResult.Abort Then
						MsgBox(ErrorMessage, MsgBoxStyle.Critical + MsgBoxStyle.OkOnly)
					End If
				Case "VDPRINT"
					' The extents, scale-to-fit and landscape settings are applied to the active
					' layout's printer before PrintEx runs, so each print from this command starts
					' from those settings.
					Document.ActiveLayOut.Printer.PrintExtents()
					Document.ActiveLayOut.Printer.PrintScaleToFit()
					Document.ActiveLayOut.Printer.LandScape = True
					VectorDraw.Professional.ActionUtilities.vdCommandAction.PrintEx(Document)
				Case "VDSNAP"
					' CType of Nothing to Boolean gives False, so calling a toggle command with no
					' value switches the mode off.
					Document.SnapMode = CType(value, Boolean)
				Case "VDOSNAP"
					' The Osnap toggle is inverted. Unchecking sets onothing and checking clears
					' it, and the individual mode bits are left alone. For example, EndPoint plus
					' MidPoint becomes EndPoint, MidPoint and onothing when switched off, then
					' returns to EndPoint plus MidPoint when switched back on.
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If Not CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.onothing
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.onothing
					End If
					Document.osnapMode = falg
				Case "VDGRID"
					Document.GridMode = CType(value, Boolean)
				Case "VDORTHO"
					Document.OrthoMode = CType(value, Boolean)
				Case "VDENDPOINT"
					' Each per-mode case uses Or to set its own bit and And Not to clear it,
					' leaving onothing and the other modes unchanged. A change made while object
					' snap is off is kept and takes effect when snap is switched back on.
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnEndPoint
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnEndPoint
					End If
					Document.osnapMode = falg
				Case "VDMIDPOINT"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnMidPoint
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnMidPoint
					End If
					Document.osnapMode = falg
				Case "VDCENTER"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnCenter
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnCenter
					End If
					Document.osnapMode = falg
				Case "VDAPPARENTINT"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnApparentInt
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnApparentInt
					End If
					Document.osnapMode = falg
				Case "VDINSERTION"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnInsertion
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnInsertion
					End If
					Document.osnapMode = falg
				Case "VDPERPENDICULAR"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnPerpendicular
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnPerpendicular
					End If
					Document.osnapMode = falg
				Case "VDNEAREST"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnNearest
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnNearest
					End If
					Document.osnapMode = falg
				Case "VDNODE"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnNode
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnNode
					End If
					Document.osnapMode = falg
				Case "VDINTERSECTION"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnIntersection
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnIntersection
					End If
					Document.osnapMode = falg
				Case "VDQUADRANT"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnQuadrant
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnQuadrant
					End If
					Document.osnapMode = falg
				Case "VDTANGENT"
					Dim falg As VectorDraw.Geometry.OsnapMode = Document.osnapMode
					If CType(value, Boolean) Then
						falg = falg Or VectorDraw.Geometry.OsnapMode.OnTangent
					Else
						falg = falg And Not VectorDraw.Geometry.OsnapMode.OnTangent
					End If
					Document.osnapMode = falg
				' Zoom and pan accept both the prefixed button names and the bare names.
				Case "VDZOOMEXTENDS", "ZOOMEXTENDS"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ZoomE_Ex(Document)
				Case "VDZOOMWINDOW", "ZOOMWINDOW"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ZoomW_Ex(Document)
				Case "VDZOOMIN", "ZOOMIN"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ZoomIn_Ex(Document)
				Case "VDZOOMOUT", "ZOOMOUT"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ZoomOut_Ex(Document)
				Case "VDZOOMPREVIOUS", "ZOOMPREVIOUS"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ZoomP_Ex(Document)
				Case "VDPAN", "PAN"
					Document.ActionUtility.getUserPan()
				Case "VDLAYERS"
					VectorDraw.Professional.Dialogs.LayersDialog.Show(Document)
				Case "VDLINETYPES"
					Dim dlg As New VectorDraw.Generics.vdCollectionEditor(Document.LineTypes, True)
					dlg.ShowDialog()
				Case "VDPURGE"
					Document.Purge()
				Case "VDTEXTSTYLES"
					VectorDraw.Professional.Dialogs.frmTextStyle.Show(Document)
				Case "VDDIMSTYLES"
					VectorDraw.Professional.Dialogs.frmDimStyle.Show(Document)
				Case "VDPOINTSTYLES"
					VectorDraw.Professional.Dialogs.frmPointStyleDialog.Show(Document)
				Case "VDMULTILINESTYLES"
					VectorDraw.Professional.Dialogs.frmMultilineStyles.Show(Document)
				Case "VDMEASURE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.GetDistanceEx(Document)
				Case "VDEDITATTRIBUTES"
					' When the caller passes an insert as the value, its attribute dialog opens
					' directly; any other value, including none, falls back to EditAttribEx on the
					' document.
					If TypeOf value Is VectorDraw.Professional.vdFigures.vdInsert Then
						VectorDraw.Professional.Dialogs.EditAttribDialog.Show(Document, CType(value, VectorDraw.Professional.vdFigures.vdInsert))
					Else
						VectorDraw.Professional.ActionUtilities.vdCommandAction.EditAttribEx(Document)
					End If
				Case "VDADDATTRIBUTES"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.AddAttributeEx(Document)
				Case "VDWRITEBLOCK"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.WriteBlockEx(Document)
				Case "VDMAKEBLOCK"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.MakeBlockEx(Document)
				Case "VDIMAGE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ImageEx(Document)
				Case "VDIMAGEDEF"
					VectorDraw.Professional.Dialogs.FrmImageDefs.Show(Document)
				Case "VDLIGHTS"
					VectorDraw.Professional.Dialogs.frmLightManager.Show(Document)
				Case "VDBLOCK"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.InsertEx(Document)
				Case "VDXREF"
					VectorDraw.Professional.Dialogs.frmXrefManager.Show(Document)
				Case "VDVPORTS"
					VectorDraw.Professional.Dialogs.frmVPortsLayoutSplit.Show(Document, Nothing)
				Case "VDHATCHPATTERNS"
					VectorDraw.Professional.Dialogs.GetHatchPatternsDialog.Show(Document, Nothing, Nothing)
				Case "VDUNDO"
					Document.CommandAction.Undo("")
				Case "VDREDO"
					Document.CommandAction.Redo()
				Case "VDTEXT"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.TextEx(Document)
				Case "VDPOINT"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.PointEx(Document)
				Case "VDLINE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.LineEx(Document)
				Case "VDPOLYLINE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.PolylineEx(Document)
				Case "VDRECTANGLE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.RectEx(Document)
				Case "VDCIRCLE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.CircleEx(Document)
				Case "VDELLIPSE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.EllipseEx(Document)
				Case "VDARC"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ArcEx(Document)
				Case "VDDIMVERTICAL"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.DimRotatedVer(Document)
				Case "VDDIMHORIZONTAL"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.DimRotatedHor(Document)
				Case "VDDIMALIGNED"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.DimAligned(Document)
				Case "VDDIMANGULAR"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.DimAngular(Document)
				Case "VDDIMDIAMETER"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.DimDiameter(Document)
				Case "VDDIMRADIAL"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.DimRadial(Document)
				Case "VDMOVE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.MoveEx(Document)
				Case "VDERASE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.EraseEx(Document)
				Case "VDCOPY"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.CopyEx(Document)
				Case "VDROTATE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.RotateEx(Document)
				Case "VDOFFSET"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.OffsetEx(Document)
				Case "VDSTRETCH"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.StretchEx(Document)
				Case "VDSCALE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ScaleEx(Document)
				Case "VDEXPLODE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ExplodeEx(Document)
				Case "VDFILLET"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.FilletEx(Document)
				Case "VDCHAMFER"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.FilletRadiusEx(Document)
				Case "VDTRIM"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.TrimEx(Document)
				Case "VDEXTEND"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.ExtendEx(Document)
				Case "VDMIRROR"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.MirrorEx(Document)

					'3D:
				Case "VD3DROTATE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Vrot(Document)
				' The bare WIREFRAME, RENDER and HIDE aliases match the button names created by
				' AddViewButtons.
				Case "VDVIEWWIRE", "WIREFRAME"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Wire(Document)
				Case "VDSHADOWSON"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_ShadeOn(Document)
				Case "VDSHADOWS"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Shade(Document)
				Case "VDVIEWTOP"
					' The six orthographic view cases match the names built by AddViewButtons and
					' listed by View3dVerbs; the four iso cases below match its second loop.
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VTop(Document)
				Case "VDVIEWBOTTOM"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VBottom(Document)
				Case "VDVIEWFRONT"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VFront(Document)
				Case "VDVIEWBACK"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VBack(Document)
				Case "VDVIEWRIGHT"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VRight(Document)
				Case "VDVIEWLEFT"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VLeft(Document)
				Case "VDVIEWSW"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VISW(Document)
				Case "VDVIEWSE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VISE(Document)
				Case "VDVIEWNW"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VINW(Document)
				Case "VDVIEWNE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_VINE(Document)
				Case "VDVIEWRENDER", "RENDER"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Render(Document)
				Case "VDVIEWHIDDEN", "HIDE"
					VectorDraw.Professional.ActionUtilities.vdCommandAction.View3D_Hide(Document)
			End Select
			' Every command except VDSAVE, and any unknown command, ends here and returns Nothing.
			Return Nothing
		End Function

		''' <summary>
		''' Builds a new list on each access holding the six orthographic view commands in the
		''' dispatcher's upper-case form, such as "VDVIEWTOP". The four iso views are not included,
		''' and callers can change the returned list without affecting later calls.
		''' </summary>
		Public Shared ReadOnly Property View3dVerbs() As List(Of String)
			Get
				Return (New List(Of String) From {"top", "bottom", "front", "back", "left", "right"}).Select(Function(s) String.Format("vdview{0}", s).ToUpper()).ToList()
			End Get
		End Property
	End Class
End Namespace
