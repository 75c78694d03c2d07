Imports System.Windows.Forms

''' <summary>
''' A kind of wrapper of messageBox object to use keeping in mind that it is used to mock the results if UnitTesting.
''' UnitTests cannot handle MessageBoxes in either Framework's or VelmeMex's components.
''' </summary>
Public Class MessageBoxService

#Region "Public Methods"

    ''' <summary>
    ''' Shared by the whole process: mocks pushed by one test stay until a Show call consumes
    ''' them. Last pushed is consumed first, so push expected boxes in reverse order.
    ''' </summary>
    Private Shared mockedResults As New Stack(Of MessageBoxMock)

    ''' <summary>
    ''' Using this the developer should precipate for the requirement of a specific messagebox with reference to a specific form that is under developement (at the time, during a unitTest for example)
    ''' </summary>
    ''' <param name="text">The text to display in the message box.</param>
    ''' <param name="caption">The text to display in the message box caption.</param>
    ''' <param name="buttons">One of the System.Windows.Forms.MessageBoxButtons  values that specifies which buttons to display in the message box .</param>
    ''' <param name="icon">One of the System.Windows.Forms.MessageBoxIcon values that specifies which icon to display in the message box.</param>
    ''' <param name="returnedResult">Specifies which result will be returned when the message box is DISPLAYED and closed by the user.</param>
    ''' <remarks>This method pushes the specific MessageBox (when the mocked variable is added to the stack) to the stack
    ''' and then, next when the sample calls of Show method self mock this request</remarks>
    Public Shared Sub AssertThenMock(text As String, Optional caption As String = Nothing, Optional buttons As MessageBoxButtons = MessageBoxButtons.OK, Optional icon As MessageBoxIcon = MessageBoxIcon.Information, Optional returnedResult As DialogResult = DialogResult.OK)
        Dim mock = New MessageBoxMock() With {.Text = text, .Caption = caption, .Buttons = buttons, .Icon = icon, .Result = returnedResult}
        mockedResults.Push(mock)
    End Sub

    ''' <summary>
    ''' Simply shows a messageBox, when the program does not execute a Unit Test. Othewise retrieves the requested mocked result returns it, if it matches the requested parameters.
    ''' </summary>
    ''' <param name="text">The text to display in the message box.</param>
    ''' <param name="caption">The text to display in the message box caption.</param>
    ''' <param name="buttons">One of the System.Windows.Forms.MessageBoxButtons  values that specifies which buttons to 
    ''' display in the message box .</param>
    ''' <param name="icon">One of the System.Windows.Forms.MessageBoxIcon values that specifies which icon to display in th
    ''' e message box.</param>
    ''' <returns>The result of the message box, or the mocked result.</returns>
    Shared Function Show(ByVal text As String, ByVal caption As String, ByVal buttons As MessageBoxButtons, ByVal icon As MessageBoxIcon) As DialogResult
        ' With no mocks queued a real MessageBox is shown, even during unit tests.
        If Not mockedResults.Any Then
            Return MessageBox.Show(text, caption, buttons, icon)
        Else
            ' Each call consumes one mock, whether or not it matches.
            Dim mockedResult = mockedResults.Pop
            If mockedResult.EqualsTo(text, caption, buttons, icon) Then
                Return mockedResult.Result
            Else
                ' A mismatch throws rather than returning, so an unexpected prompt fails the
                ' test.
                Throw New Exception(mockedResult.GetErrorMessage(text, caption, buttons, icon))
            End If
        End If
    End Function

#End Region

End Class
