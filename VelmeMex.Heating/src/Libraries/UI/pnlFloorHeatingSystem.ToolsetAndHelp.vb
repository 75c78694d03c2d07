' Supplies the panel's toolset and help interfaces: tool state changes are passed straight to the
' panel's Toolset field, and the help topic is read from the _HelpTopic field.
Imports VelmeMex.Projects
Imports VelmeMex.WindowsForms
Imports VelmeMex.WindowsForms.Toolsets

Namespace Libraries.UI
Partial Class pnlFloorHeatingSystem
    Inherits System.Windows.Forms.UserControl

#Region " IMPLEMENTS IDataChanger "


#End Region

#Region " IMPLEMENTS IRaisesGenericEvent "

#End Region

#Region " IMPLEMENTS IHasToolset "

    ''' <summary>
    ''' Forwards to _Toolset without a check, so the call throws NullReferenceException while that
    ''' field is Nothing.
    ''' </summary>
    Public Sub UpdateMyToolset(ToolKey As String, e As WindowsForms.Toolsets.ToolStateChangedEventArgs) Implements IHasToolSet.UpdateMyToolset
        _Toolset.UpdateToolState(ToolKey, e)
    End Sub

#End Region

#Region " IMPLEMENTS IHasHelp "

    Public ReadOnly Property HelpTopic As String Implements IHasHelp.HelpTopic
        Get
            ' Returns the field as stored, so callers get Nothing while it is unassigned.
            Return _HelpTopic
        End Get
    End Property

#End Region


    ''' <summary>
    ''' WithEvents lets Handles clauses subscribe to this toolset's events, and assigning a new
    ''' instance moves those subscriptions to it.
    ''' </summary>
    WithEvents _Toolset As WindowsForms.Toolsets.Toolset

End Class
End Namespace
