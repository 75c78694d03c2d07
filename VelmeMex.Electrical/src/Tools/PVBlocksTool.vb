' Supplies the inherited block tool with the block files it offers, read from the application's
' "archblocks" startup folder.
Imports DRAW = VectorDraw.Geometry
Imports VectorDraw.Render
Imports VelmeMex.Localization.Global
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.IO
Imports VelmeMex.DataTypes
Imports VelmeMex.Units.Util
Imports VelmeMex.TSystem
Imports VelmeMex.Drawings
Imports VelmeMex.Applications
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Tools

Namespace Tools
	''' <summary>
	''' Clase que representa la herramienta 
	''' </summary>
	''' <remarks></remarks>
	Public Class PVBlocksTool
		Inherits BlockTool
		Public Sub New(ByVal vd As vdControls.vdFramedControl, ByVal Building As Building, ByVal StatusLabel As System.Windows.Forms.Label, ByVal extraTools As IEditingTools)
			MyBase.New(vd, Building, StatusLabel, extraTools)
		End Sub
		Public Overrides ReadOnly Property Name() As String
			Get
				Return "PV_BlocksTool"
			End Get
		End Property
		Protected Overrides Function GetBlockFiles() As FileInfo()

			Dim directory As String = Applications.Application.Current.Folders.StartupPath("archblocks")
			' A missing folder yields an empty array instead of letting DirectoryInfo.GetFiles
			' throw DirectoryNotFoundException.
			If Not System.IO.Directory.Exists(directory) Then Return New FileInfo() {}

			Dim folder As DirectoryInfo = New DirectoryInfo(directory)
			' Only the top level of the folder is searched, and the order of the returned files is
			' not guaranteed by the file system.
			Return folder.GetFiles("*.archblock")

		End Function
	End Class
End Namespace
