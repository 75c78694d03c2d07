' Holds one named scene for surface discovery: an action that builds it, the surfaces found in a
' first pass and in the final pass, and an optional building model panel.
Imports System.Linq
Imports System.Drawing
Imports System.Windows.Forms
Imports VelmeMex.Drawings
Imports VelmeMex.Documents
Imports System.IO
Imports VectorDraw.Professional
Imports VectorDraw.Professional.Components
Imports VectorDraw.Professional.vdObjects
Imports VectorDraw.Render
Imports VelmeMex.Geometry
Imports VelmeMex.Architectural.Tests.Abbreviations
Imports VelmeMex.Architectural.Elements
Imports VelmeMex.Architectural.Sketches
Imports VelmeMex.Architectural.UI

Namespace SurfaceDiscovery
Public Class Scene
    Public Build As Action
    Public Name As String
    Public FirstPassSurfaces As Surface()
    Public FinalSurfaces As Surface()
    Public BuildingModelPanel As pnlBuildingModel
    ''' <summary>
    ''' Used for scenes defined by code, where Build is run later to create the content.
    ''' </summary>
    Public Sub New(name As String, build As Action)
        Me.Name = name
        Me.Build = build
    End Sub
    ''' <summary>
    ''' Leaves Name and Build unset, so callers must not invoke Build on such a scene.
    ''' </summary>
    Public Sub New(panel As pnlBuildingModel)
        BuildingModelPanel = panel
    End Sub
End Class
End Namespace
