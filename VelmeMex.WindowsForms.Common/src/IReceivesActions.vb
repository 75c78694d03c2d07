Imports System.Windows.Forms

''' <summary>
''' Classes intended to be placed on main panel must suppord this.
''' </summary>
Public Interface IReceivesActions

    ''' <summary>
    ''' Handles actions triggered by the master app.
    ''' </summary>
    ''' <param name="cmd">The Command triggered.</param>
    ''' <param name="arg">The optional argument passed.</param>
    ''' <returns>True if the action succesfully executed.</returns>
    Function Action(ByVal cmd As String, Optional ByVal arg As Object = Nothing) As Boolean

    ''' <summary>
    ''' Useful, if the control needs to handle any code based shortcuts.
    ''' </summary>
    Sub ProcessKeyStroke(ByVal lAlt As Boolean, ByVal lCtrl As Boolean, ByVal lShift As Boolean, ByVal KeyCode As Keys)

End Interface
