Namespace UI
''' <summary>
''' Provides a specialized usercontrol for Tabs in the <see cref="SettingsForm"/>
''' </summary>
''' <seealso cref="SettingsForm"/>
Public Class SettingsTabPage : Inherits UserControl

    ''' <summary>
    ''' The title of the control as shown on the corresponding tabpage.
    ''' </summary>
    ''' <value>A <see cref="String"/> value.</value>
    Public Property Title As String

End Class
End Namespace
