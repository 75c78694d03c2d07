' Records a timed call tree while Logging is on. StartFunc pushes a stopwatch and a TreeNode, as a
' child of the open node or as a new root, and EndFunc pops both and appends the elapsed
' milliseconds. Calls must pair in last-in, first-out order, with Logging unchanged in between.
Imports VelmeMex.Electrical
Imports VelmeMex.TSystem
Imports VelmeMex.FileSystem

Namespace Global.VelmeMex
    Public Class Instrumentation

        Public Shared Logging As Boolean = False
        Private Shared WatchStack As New Stack(Of Stopwatch)
        Private Shared NodesStack As New Stack(Of Windows.Forms.TreeNode)
        Private Shared _LastNode As Windows.Forms.TreeNode

        Public Shared Sub ViewReportForLastInstrumentation()
            If _LastNode IsNot Nothing Then Instrumentation.ViewReport(_LastNode)
        End Sub

        Public Shared Sub ViewReport(n As Windows.Forms.TreeNode)

        End Sub

        Public Shared Function StartFunc(FunctionName As String) As Windows.Forms.TreeNode

            ' With logging off, nothing is pushed and Nothing is returned.
            If Not Logging Then Return Nothing

            Dim sw = Stopwatch.StartNew()
            sw.Start()
            WatchStack.Push(sw)

            Dim Node As Windows.Forms.TreeNode = Nothing
            If NodesStack.Count = 0 Then
                Node = New Windows.Forms.TreeNode(FunctionName)
            Else
                Node = NodesStack.Peek.Nodes.Add(FunctionName)
            End If
            NodesStack.Push(Node)
            Return Node

        End Function

        ''' <summary>
        ''' Pops without checking, so an EndFunc without an open StartFunc throws from Stack.Pop.
        ''' The closed node becomes _LastNode, which is the whole tree's root once the outermost
        ''' call ends.
        ''' </summary>
        Public Shared Sub EndFunc()
            If Not Logging Then Exit Sub
            Dim sw As Stopwatch = WatchStack.Pop
            Dim time As Double = sw.Elapsed.TotalMilliseconds
            Dim Node As Windows.Forms.TreeNode = NodesStack.Pop
            Node.Text += "   " & sw.Elapsed.TotalMilliseconds.ToString("N3") & "ms"

            _LastNode = Node

        End Sub

    End Class
End Namespace
