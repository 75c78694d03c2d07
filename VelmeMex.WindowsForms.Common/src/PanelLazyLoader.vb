''' <summary>
''' Holds what is needed to build a panel later: its type, an optional factory and an optional
''' initializer for the created UserControl, and an associated object, all fixed at construction.
''' </summary>
Public Class PanelLazyLoader

    Sub New(panelType As Type, Optional create As Func(Of UserControl) = Nothing,
            Optional initialize As Action(Of UserControl) = Nothing,
            Optional associatedObject As Object = Nothing)
        Me.PanelType = panelType
        Me.Create = create
        Me.Initialize = initialize
        Me.AssociatedObject = associatedObject
    End Sub

    Public ReadOnly PanelType As Type
    Public ReadOnly Create As Func(Of UserControl)
    Public ReadOnly Initialize As Action(Of UserControl)
    Public ReadOnly AssociatedObject As Object

End Class
