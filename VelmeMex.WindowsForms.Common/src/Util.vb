' Routes clipboard writes and data reads either to the Windows clipboard or, under unit tests, to
' one shared format and payload pair, so tests do not touch the real clipboard. It also flattens a
' control tree, waits while pumping messages, colours labels or LED indicators by comparing a
' value with a limit, and climbs the parent chain to find a container of a given type. All members
' are shared, and the mock pair is the only state; each set overwrites the previous one.
Imports VelmeMex.TSystem

Imports System.ComponentModel
Imports System.Windows.Forms
Imports VelmeMex.Imaging

''' <summary>
''' A kind of wrapper of clipboard and various helper functions to use keeping in mind that clipboard functionality is used to copy and paste 
''' data inside a form or between forms of velmemex eco
''' </summary>
Public Class Util
#Region "Mock helpers to variables used in other modules (for ClipBoard.Items)"

    ''' <summary>
    ''' These two fields hold only the last format and payload written during unit tests, and every
    ''' set replaces both.
    ''' </summary>
    Private Shared mockedClipboardDataFormat As String
    Private Shared mockedClipboardData As Object

#End Region

#Region "Mock helpers to variables used by VELMEMEX Eco or its children"

    ''' <summary>
    ''' Under unit tests this returns Nothing rather than reading the mock, so no image is ever
    ''' available there.
    ''' </summary>
    Public Shared Function ClipboardGetImage() As Image
        Return If(UnitTestsUtil.InUnitTests, Nothing, Clipboard.GetImage())
    End Function

    Public Shared Sub ClipboardSetText(data As String)

        If UnitTestsUtil.InUnitTests Then
            ' Recording the text under DataFormats.Text makes a later
            ' ClipboardContainsData(DataFormats.Text) true in tests.
            mockedClipboardDataFormat = DataFormats.Text
            mockedClipboardData = data
        Else
            Clipboard.SetText(data)
        End If
    End Sub

    Public Shared Sub ClipboardSetData(format As String, data As Object)
        If UnitTestsUtil.InUnitTests Then
            mockedClipboardDataFormat = format
            mockedClipboardData = data
        Else
            Clipboard.SetData(format, data)
        End If
    End Sub

    Public Shared Function ClipboardGetData(format As String) As Object
        Try
            ' In tests the stored payload is returned whatever format is requested, and any
            ' exception from the real clipboard yields Nothing.
            Return If(UnitTestsUtil.InUnitTests, mockedClipboardData, Clipboard.GetData(format))
        Catch e As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function ClipboardContainsData(clipKey As String) As Boolean
        Try

            ' The mock format is compared case-insensitively; with nothing stored, the
            ' null-conditional gives Nothing, which does not match a non-empty key, and a Nothing
            ' key throws and ends in the catch.
            Return If(UnitTestsUtil.InUnitTests, (mockedClipboardDataFormat?.ToLowerInvariant() = clipKey.ToLowerInvariant()), Clipboard.ContainsData(clipKey))
        Catch e As Exception
            Return False
        End Try
    End Function

#End Region

    ''' <summary>
    ''' Depth-first walk with an explicit stack, so children pushed in order pop in reverse.
    ''' Example: root with children A and B, where A has A1, collects root, B, A, A1, and Skip(1)
    ''' then drops root.
    ''' </summary>
    Public Shared Function GetAllChildControlsFlattened(control As Control) As List(Of Control)
        Dim controls = New List(Of Control)()
        Dim stack = New Stack(Of Control)(New List(Of Control) From {control})

        While stack.Count > 0

            Dim thisControl = stack.Pop()
            controls.Add(thisControl)

            For Each c As Control In thisControl.Controls
                stack.Push(c)
            Next
        End While

        Return controls.Skip(1).ToList() 'we know that the first  is the control itseld
    End Function

    ''' <summary>
    ''' Spins until WaitSeconds elapse, calling DoEvents each pass so the UI keeps painting and
    ''' handling input; it keeps a core busy meanwhile and returns at once for zero or negative
    ''' values.
    ''' </summary>
    Public Shared Sub Wait(WaitSeconds As Double)

        Dim waitWatch As System.Diagnostics.Stopwatch = System.Diagnostics.Stopwatch.StartNew()

        While waitWatch.Elapsed.TotalSeconds < WaitSeconds
            Application.DoEvents()
        End While
    End Sub

    ''' <summary>
    ''' With a positive tolerance: red at or above the max, yellow from a fixed 0.95 × max, green
    ''' below that. Example, max 100: 100 is red, 96 is yellow, 90 is green. Otherwise only a value
    ''' strictly above the max turns red.
    ''' </summary>
    Public Shared Sub CompareToMaxValueAndSetLabelWithLED(Label As Label, nValue As Double, nMaxValue As Double, Optional tolerance As Double = 0.05)
        If (tolerance > 0) Then
            If nValue >= nMaxValue Then
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(Label, Color.Red, True, ContentAlignment.MiddleRight)
            ElseIf nValue >= 0.95 * nMaxValue Then
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(Label, Color.Yellow, True, ContentAlignment.MiddleRight)
            Else
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(Label, Color.Green, True, ContentAlignment.MiddleRight)
            End If
        Else
            VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(Label, If(nValue > nMaxValue, Color.Red, Color.Green), True, ContentAlignment.MiddleRight)
        End If
    End Sub

    ''' <summary>
    ''' Lime when strictly below the max, red at or above it; the fore colour is blue either way.
    ''' </summary>
    Public Shared Sub CompareToMaxValueAndSetLabelColor(Label As Label, nValue As Double, nMaxValue As Double)

        If nValue < nMaxValue Then

            Label.BackColor = Color.Lime
            Label.ForeColor = Color.Blue
        Else
            Label.BackColor = Color.Red
            Label.ForeColor = Color.Blue
        End If

    End Sub

    ''' <summary>
    ''' Mirror of the max check: red at or below the min, yellow up to a fixed 1.05 × min, green
    ''' above. Example, min 100: 100 is red, 104 is yellow, 110 is green.
    ''' </summary>
    Public Shared Sub CompareToMinValueAndSetLabelWithLED(Label As Label, nValue As Double, nMinValue As Double, Optional tolerance As Double = 0.05)

        If tolerance > 0 Then
            If nValue <= nMinValue Then
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(Label, Color.Red, True, ContentAlignment.MiddleRight)
            ElseIf nValue <= 1.05 * nMinValue Then
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(Label, Color.Yellow, True, ContentAlignment.MiddleRight)
            Else
                VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(Label, Color.Green, True, ContentAlignment.MiddleRight)
            End If
        Else
            VelmeMex.Imaging.WindowsForms.Utils.SwitchLabelLED(Label, If(nValue < nMinValue, Color.Red, Color.Green), True, ContentAlignment.MiddleRight)
        End If

    End Sub

    ''' <summary>
    ''' Lime at or above the min, red below it, so a value equal to the limit passes here but fails
    ''' in the max variant.
    ''' </summary>
    Public Shared Sub CompareToMinValueAndSetLabelColor(Label As Label, nValue As Double, nMinValue As Double)
        If nValue >= nMinValue Then
            Label.BackColor = Color.Lime
            Label.ForeColor = Color.Blue
        Else
            Label.BackColor = Color.Red
            Label.ForeColor = Color.Blue
        End If
    End Sub

    ''' <summary>
    ''' Only ancestors are tested, never currentPanel itself; if the chain ends with no control of
    ''' type T, the result is T's default.
    ''' </summary>
    Public Shared Function GetParentPanel(Of T)(currentPanel As Control) As T
        'this panel (tab) is placed (by ribbon desinger) in the current Panel (tabpage), which is in a panel (tabcontrol)
        Dim Container As Control = currentPanel.Parent

        Dim ncount As Integer = 1

        While Container IsNot Nothing AndAlso Not (TypeOf Container Is T)

            Container = Container.Parent

            If ncount > 10 Then

                Return Nothing
            End If
        End While

        ' CObj boxes to Object so the conversion to the unconstrained T compiles; a Nothing
        ' container becomes T's default.
        Return CType(CObj(Container), T)
    End Function

End Class
