' Declares the delegate signatures Editor2D uses for callbacks: setting the cursor, refreshing 3D
' floor plans, pushing sketch element changes and passing the selected elements to the 3D view.
Imports VelmeMex.Math, VelmeMex.WindowsForms, VelmeMex.WindowsForms.Toolsets
Imports VelmeMex.TSystem.Collections
Imports VelmeMex.Geometry
Imports vdBaseCtrl
Imports vdFramedControl
Imports VelmeMex.Math.Util
Imports Infragistics4.Win
Imports VelmeMex.Localization
Imports VelmeMex.Applications
Imports VelmeMex.Undo

Namespace UI

    Partial Public NotInheritable Class Editor2D
        Implements IReceivesActions, IRaisesGenericEvent, IDataChanger, IHasToolSet, IHasHelp

        Public Delegate Sub SetCursorEventHandler(Cursor As Cursor)
        Public Delegate Sub UpdateFloorPlans3DEventHandler()
        ''' <summary>
        ''' Carries three separate lists for added, deleted and modified elements, so a receiver can
        ''' handle each kind of change on its own.
        ''' </summary>
        Public Delegate Sub Update3DSketchEventHandler(Adds As List(Of Elements.Element), Deletes As List(Of Elements.Element), Modifies As List(Of Elements.Element))
        Public Delegate Sub Set3DSelectedEventHandler(e As List(Of Elements.Element))

    End Class

End Namespace
