''' <summary>
''' Pairs a file name with a parameterless action, both set once in the constructor and read-only
''' afterwards.
''' </summary>
Public Class SettingsFileLoadAction

#Region " Constructors "

  Public Sub New(ByVal filename As String, ByVal loadAction As System.Action)
    Me.Filename = filename
    Me.LoadAction = loadAction
  End Sub

#End Region

  Public ReadOnly Filename As String
  Public ReadOnly LoadAction As System.Action

End Class
