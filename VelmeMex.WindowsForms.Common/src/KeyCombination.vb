''' <summary>
''' Describes one keyboard shortcut as a key code plus Alt, Ctrl and Shift flags, and supplies the
''' named shortcuts used across the program. The = and &lt;&gt; operators compare all four fields,
''' so two separately built instances match when they describe the same keys. Equals and GetHashCode
''' are not overridden, so Equals and dictionary lookups still compare references. Each shared
''' property returns a new instance on every access, so compare with = rather than Is. Passing
''' Nothing to either operator throws a NullReferenceException because the fields are read directly.
''' Example: New KeyCombination(Keys.Z, bCtrl:=True) = KeyCombination.Undo is True.
''' </summary>
Public Class KeyCombination

    Public keycode As Keys
    Public lAlt As Boolean
    Public lCtrl As Boolean
    Public lShift As Boolean

    Public Sub New(ByVal kkeycode As Keys, Optional ByVal bAlt As Boolean = False, Optional ByVal bCtrl As Boolean = False, Optional ByVal bShift As Boolean = False)
        keycode = kkeycode
        lAlt = bAlt
        lCtrl = bCtrl
        lShift = bShift
    End Sub

    Public Shared Operator =(ByVal kc1 As KeyCombination, ByVal kc2 As KeyCombination) As Boolean
        If kc1.keycode = kc2.keycode AndAlso kc1.lAlt = kc2.lAlt AndAlso kc1.lCtrl = kc2.lCtrl AndAlso kc1.lShift = kc2.lShift Then
            Return True
        Else
            Return False
        End If
    End Operator

    Public Shared Operator <>(ByVal kc1 As KeyCombination, ByVal kc2 As KeyCombination) As Boolean
        If kc1.keycode = kc2.keycode AndAlso kc1.lAlt = kc2.lAlt AndAlso kc1.lCtrl = kc2.lCtrl AndAlso kc1.lShift = kc2.lShift Then
            Return False
        Else
            Return True
        End If
    End Operator

    Public Shared ReadOnly Property Undo As KeyCombination
        Get
            Return New KeyCombination(Keys.Z, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property Redo As KeyCombination
        Get
            Return New KeyCombination(Keys.Y, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property New_ As KeyCombination
        Get
            Return New KeyCombination(Keys.N, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property ToggleDebugLogs As KeyCombination
        Get
            Return New KeyCombination(Keys.F12, False, False, False)
        End Get
    End Property

    Public Shared ReadOnly Property EnableDebugLogsViewFormInParallel As KeyCombination
        Get
            Return New KeyCombination(Keys.F12, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property ProduceUnhandledExceptionDeliberately As KeyCombination
        Get
            Return New KeyCombination(Keys.F12, True, True, True)
        End Get
    End Property

    Public Shared ReadOnly Property Save As KeyCombination
        Get
            Return New KeyCombination(Keys.S, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property Help As KeyCombination
        Get
            Return New KeyCombination(Keys.F1, False, False, False)
        End Get
    End Property

    Public Shared ReadOnly Property Rename As KeyCombination
        Get
            Return New KeyCombination(Keys.F2, False, False, False)
        End Get
    End Property

    Public Shared ReadOnly Property Copy As KeyCombination
        Get
            Return New KeyCombination(Keys.C, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property Paste As KeyCombination
        Get
            Return New KeyCombination(Keys.V, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property Cut As KeyCombination
        Get
            Return New KeyCombination(Keys.X, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property Find As KeyCombination
        Get
            Return New KeyCombination(Keys.F, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property Print As KeyCombination
        Get
            Return New KeyCombination(Keys.P, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property Preview As KeyCombination
        Get
            Return New KeyCombination(Keys.W, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property SelectAll As KeyCombination
        Get
            Return New KeyCombination(Keys.A, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property ChangeTheme As KeyCombination
        Get
            Return New KeyCombination(Keys.F7, False, True, False)
        End Get
    End Property

    Public Shared ReadOnly Property ToggleEditingOfSwitchgearLibraries As KeyCombination
        Get
            Return New KeyCombination(Keys.F11, True, True, True)
        End Get
    End Property


End Class
