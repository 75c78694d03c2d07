Imports System.IO
Imports VectorDraw.Professional.vdFigures

''' <summary>
''' Commands reach the viewer as small files in CommunicationFolder. Each file name is a command
''' word plus a new GUID, so repeated commands never overwrite each other.
''' </summary>
Public Class Debug
    ''' <summary>
    ''' Delete everything (polylines and text) added to the drawings collection
    ''' </summary>
    Public Shared Sub ClearAll()
        ' Does nothing unless a debugger is attached, and it never starts the viewer.
        If Not System.Diagnostics.Debugger.IsAttached Then Exit Sub
        'Write a file in the communication folder
        Dim fn As String = Path.Combine(CommunicationFolder, "clear " & System.Guid.NewGuid.ToString)
        Dim s As New IO.StreamWriter(fn)
        s.Write("Clear")
        s.Close()
    End Sub

    Private Shared ReadOnly Property CommonApplicationDataVelmeMexFolder As String
        Get
            Return Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData), "VelmeMex")
        End Get
    End Property

    ''' <summary>
    ''' One generator is shared by all calls, so calls made in quick succession continue one
    ''' sequence rather than each restarting from a seed.
    ''' </summary>
    Private Shared _random As Random = New Random
    Public Shared Function RandomColor() As Drawing.Color
        ' Random.Next excludes its upper bound, so each channel ranges from 0 to 254 and never
        ' reaches 255. FromArgb(r, g, b) leaves alpha at 255.
        Dim r = _random.Next(Byte.MinValue, Byte.MaxValue)
        Dim g = _random.Next(Byte.MinValue, Byte.MaxValue)
        Dim b = _random.Next(Byte.MinValue, Byte.MaxValue)
        Return System.Drawing.Color.FromArgb(r, g, b)
    End Function

    Public Shared Function CycledColor() As System.Drawing.Color
        Dim colors = New List(Of System.Drawing.Color) From {System.Drawing.Color.Magenta, System.Drawing.Color.LightBlue, System.Drawing.Color.Green, System.Drawing.Color.Red, System.Drawing.Color.Cyan, System.Drawing.Color.GreenYellow, System.Drawing.Color.Yellow}
        ' Static keeps the index between calls and shares it across all callers. Successive calls
        ' run Magenta, LightBlue, and on to Yellow, then start again at Magenta.
        Static i As Integer = 0
        CycledColor = colors(i)
        i = i + 1
        If i > colors.Count - 1 Then i = 0
    End Function

    Public Shared ReadOnly Property CommunicationFolder As String
        Get
            ' This is the per-user roaming application data folder, not the common one. The
            ' directory is created on first access, so writers never need to check for it.
            Dim folder As String = System.IO.Path.Combine(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData), "VelmeMex\DebugDrawings")
            If Not System.IO.Directory.Exists(folder) Then
                System.IO.Directory.CreateDirectory(folder)
            End If
            Return folder
        End Get
    End Property

    Public Shared Function GetVDPolylineDebugString(v As vdPolyline) As String
        Dim s As String = ""
        Dim p As New Polyline
        ' Joins the debug strings of the polyline's segments with "#".
        For Each vertex As VectorDraw.Geometry.Vertex In v.VertexList
            p.Vertexes.Add(New Vertex(vertex.x, vertex.y, vertex.z, 0))
        Next
        ' Flag 1 is read as closed; any other value gives an open polyline.
        If v.Flag = 1 Then p.IsClosed = True Else p.IsClosed = False

        For Each seg In p.LineSegments
            s = s & seg.DebugString & "#"
        Next
        ' Drops the trailing "#". With no segments s is empty and Substring(0, -1) throws, so at
        ' least one segment is required.
        s = s.Substring(0, s.Length - 1)
        Return s
    End Function

    Public Shared Function GetVDLineDebugString(v As vdLine) As String
        Dim s As New System.Text.StringBuilder
        Dim l = New Line(New Point(v.StartPoint), New Point(v.EndPoint))
        Return l.DebugString()
    End Function

    ''' <summary>
    ''' Gets the <typeparamref name="Polyline"/> information as the text
    ''' that the DrawingDebugger application loads.
    ''' </summary>
    ''' <param name="p">The <typeparamref name="VectorDraw.Professional.vdFigures.Polyline"/> with the information to be drawn</param>
    Public Shared Function GetDebugString(p As vdPolyline,
                                            Optional ByVal Color As Drawing.Color = Nothing, _
                                            Optional ByVal LineWeight As VectorDraw.Professional.Constants.VdConstLineWeight = Nothing) As String
        ' Output shape is "polyline" followed by each vertex, then "color=", an optional " closed"
        ' and an optional " lineweight=".
        Dim s As New System.Text.StringBuilder("polyline ")
        For Each v As VectorDraw.Geometry.Vertex In p.VertexList
            s.Append(v.ToString & " ")
        Next
        ' A Color left at its default (Nothing) writes color=0.
        s.Append("color=" & Color.ToArgb)
        If p.Flag = 1 Then s.Append(" closed")
        ' The default weight (Nothing) is 0, so no lineweight entry is added.
        If LineWeight <> 0 Then
            s.Append(" lineweight=" & CInt(LineWeight).ToString)
        End If
        Return s.ToString
    End Function

    ''' <summary>
    ''' Writes the <typeparamref name="Polyline"/> information to the
    ''' communication folder, to be loaded by the DrawingDebugger application.
    ''' </summary>
    ''' <param name="v">The <typeparamref name="VectorDraw.Professional.vdFigures.Polyline"/> with the information to be drawn</param>
    Public Shared Sub DebugDraw(v As vdPolyline, c As Drawing.Color,
                                Optional LineWeight As VectorDraw.Professional.Constants.VdConstLineWeight = Nothing)

        'Write a file in the communication folder
        Dim fn As String = Path.Combine(CommunicationFolder, "polyline " & System.Guid.NewGuid.ToString)
        Dim s As New IO.StreamWriter(fn)
        s.Write(GetDebugString(v, c, LineWeight))
        s.Close()
    End Sub

    ''' <summary>
    ''' Loads the file into the graphic viewer
    ''' </summary>
    ''' <param name="Filename">The full filename to be displayed.</param>
    Public Shared Sub LoadFile(Filename As String)
        'Write a file in the communication folder
        Dim fn As String = Path.Combine(CommunicationFolder, "load_file" & System.Guid.NewGuid.ToString)
        Dim s As New IO.StreamWriter(fn)
        s.Write("load " & Filename)
        s.Close()
    End Sub

    ''' <summary>
    ''' Writes a list of <typeparamref name="Triangle"/> information to the
    ''' communication folder, to be loaded by the DrawingDebugger application.
    ''' </summary>
    ''' <param name="ts">The list of triangles</param>
    Public Shared Sub DebugDraw(ts As List(Of Triangle), c As System.Drawing.Color)
        For Each t In ts
            ' Each triangle draws itself with line weight 0.
            t.DebugDraw(c, 0)
        Next
    End Sub

    ''' <summary>
    ''' Writes a list of <typeparamref name="Polyline"/> information to the
    ''' communication folder, to be loaded by the DrawingDebugger application.
    ''' </summary>
    ''' <param name="vs">The list of vdPolylines</param>
    Public Shared Sub DebugDraw(vs As List(Of vdPolyline), c As System.Drawing.Color)
        For Each v As vdPolyline In vs
            DebugDraw(v, c)
        Next
    End Sub
    Public Shared Sub DebugDraw(gs As VectorDraw.Geometry.gTriangles, c As System.Drawing.Color)
        For Each g As VectorDraw.Geometry.gTriangle In gs
            DebugDraw(g, c)
        Next
    End Sub
    Public Shared Sub DebugDraw(v As VectorDraw.Geometry.gTriangle, c As System.Drawing.Color)
        ' A gTriangle becomes a closed three-vertex polyline, so all three sides appear.
        Dim p As New Polyline()
        p.Vertexes.Add(New Vertex(v.P1.x, v.P1.y, v.P1.z))
        p.Vertexes.Add(New Vertex(v.P2.x, v.P2.y, v.P2.z))
        p.Vertexes.Add(New Vertex(v.P3.x, v.P3.y, v.P3.z))
        p.IsClosed = True
        Dim s As String = p.DebugString(c, 0)

        'Write a file in the communication folder
        Dim fn As String = Path.Combine(CommunicationFolder, "polyline " & System.Guid.NewGuid.ToString)
        Dim d As New IO.StreamWriter(fn)
        d.Write(s)
        d.Close()

    End Sub
    Private Shared Function VertexToString(v As Vertex) As String
        Return "{" & v.X.ToString & ";" & v.Y.ToString & ";" & v.Z.ToString & "}"
    End Function

    Private Shared Function gPointsToString(h As VectorDraw.Geometry.gPoints) As String
        Dim s As String = ""
        For Each p As VectorDraw.Geometry.gPoint In h

        Next
        Return s
    End Function

#Region "Drawing Debugger"
    ''' <summary>
    ''' Starts the DrawingDebugger if it isn't already running
    ''' </summary>
    Public Shared Sub EnsureDrawingDebuggerIsRunning()
        If Not Debug.DrawingDebuggerIsRunning Then Debug.StartDrawingDebugger()
    End Sub

    Public Shared Function DrawingDebuggerIsRunning() As Boolean
        Dim a() As System.Diagnostics.Process = System.Diagnostics.Process.GetProcesses()
        Dim Processes As List(Of String) = (From p As System.Diagnostics.Process In a Select p.ProcessName).ToList
        ' This is a substring match: any process whose name contains "DrawingDebugger" counts as
        ' running.
        Return (From p As String In Processes Where p.Contains("DrawingDebugger")).Any
    End Function
    Public Shared Sub StartDrawingDebugger()
        Dim fn As String = GetDrawingDebuggerPath()
        System.Diagnostics.Process.Start(fn)
        ' Polls every 100 ms with no timeout. If no matching process ever appears, this call never
        ' returns.
        Do Until Debug.DrawingDebuggerIsRunning()
            System.Threading.Thread.Sleep(100)
        Loop
        ' Being in the process list does not mean the viewer is ready, so a fixed extra half
        ' second is added before returning.
        System.Threading.Thread.Sleep(500)
    End Sub

    Private Shared Function GetDrawingDebuggerPath() As String
        Dim t As System.Reflection.Assembly = System.Reflection.Assembly.GetExecutingAssembly()
        Dim me_directory As String = System.IO.Path.GetDirectoryName(t.Location())
        ' The viewer is expected in the same directory as this assembly. Process.Start throws if
        ' it is not there.
        Return System.IO.Path.Combine(me_directory, "VelmeMex.Debugging.DrawingDebugger.exe")
    End Function

    Private Shared ReadOnly Property ShouldDebugDrawings() As Boolean
        Get
            Return System.Diagnostics.Debugger.IsAttached
        End Get
    End Property

    Friend Shared Sub DebugDraw(ByVal filePrefix As String, contents As String)
        ' Nothing is written unless a debugger is attached.
        If Not ShouldDebugDrawings Then Exit Sub
        ' The viewer is started before the file is written, so it exists by the time the command
        ' appears.
        EnsureDrawingDebuggerIsRunning()
        ' The prefix is trimmed and one space is added. For example, " polyline " becomes
        ' "polyline " followed by the GUID.
        Dim fn As String = Path.Combine(CommunicationFolder, String.Format("{0} {1}", filePrefix.Trim, System.Guid.NewGuid))
        System.IO.File.WriteAllText(fn, contents)
    End Sub

#End Region

End Class
