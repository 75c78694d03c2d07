' Holds the library of protective-device characteristic groups, read from a file in the standard
' library folder and shared through one lazily created instance. The constructor loads the file
' when it exists and then gives every device a settings object that matches its group's kind. The
' Groups view is sorted by name, and the GUID and MCCB lookups walk that view. The
' voltage-category lookup scans the unsorted backing list instead.
Imports VelmeMex.DataTypes
Imports VelmeMex.Electrical.Elements

Namespace Libraries
    Public Class Characteristics
        Inherits VelmeMex.Libraries.ObjectLibrary

#Region " Constructor "

        Public Sub New()
            MyBase.new(VelmeMex.Libraries.LibraryType.StandardLibs)

            Dim f As String = "characteristics.lib"
            ' The folder comes from LibraryFolder for the library type passed to the base
            ' constructor.
            Me.Filename = System.IO.Path.Combine(LibraryFolder(Me.Type), f)

            _CharacteristicsGroups.Clear()
            ' Without its file the library starts empty.
            If System.IO.File.Exists(Me.Filename) Then Open(Me)

            ' IsMCCB is tested before DeviceType, so a group flagged as MCCB gets MCCBSettings
            ' whatever its DeviceType is. Any Settings value a device already had is replaced.
            For Each g In Me.Groups
                For Each d In g.Devices
                    If g.IsMCCB = True Then
                        d.Settings = New MCCBSettings(d)
                    ElseIf g.DeviceType = CharacteristicsGroup.DeviceTypes.OvercurrentProtectionRelay Then
                        d.Settings = New OvercurrentRelaySettings(d)
                    Else
                        d.Settings = New ProtectiveDeviceSettings(d)
                    End If

                Next d
            Next g

            convertNew()

        End Sub

        Private Sub convertNew()
        End Sub

#End Region

#Region " Characteristics Propierties "

        Private _CharacteristicsGroups As New TList(Of CharacteristicsGroup)
        Public ReadOnly Property Groups() As TSystem.ComponentModel.ExtendedList(Of CharacteristicsGroup)
            Get
                ' The list is sorted on every read, so callers of Groups see groups in ascending
                ' Name order.
                Return DirectCast(Me._CharacteristicsGroups.Sort("Name", System.ComponentModel.ListSortDirection.Ascending), TSystem.ComponentModel.ExtendedList(Of CharacteristicsGroup))
            End Get
        End Property
        ''' <summary>
        ''' The match uses Is, a reference comparison, so only the same category instance matches,
        ''' not an equal copy. The result keeps the backing list's order rather than name order.
        ''' </summary>
        Default Public ReadOnly Property GetGroups(ByVal VoltageCategory As Models.CategoryMultilingual) As TSystem.ComponentModel.ExtendedList(Of CharacteristicsGroup)
            Get
                Dim res As New TSystem.ComponentModel.ExtendedList(Of CharacteristicsGroup)
                For Each ch As CharacteristicsGroup In Me._CharacteristicsGroups
                    If ch.VoltageCategory Is VoltageCategory Then
                        res.Add(ch)
                    End If
                Next ch
                Return res
            End Get
        End Property

#End Region

#Region " Enumeration of Characteristics "

        Private Shared _SharedLib As Characteristics
        ''' <summary>
        ''' Only the first call builds the library and reads the file. Later calls return the same
        ''' instance, so changes made through it are seen by every caller.
        ''' </summary>
        Public Shared Function SharedLib() As Characteristics
            If _SharedLib Is Nothing Then
                _SharedLib = New Characteristics
            End If
            Return _SharedLib
        End Function

#End Region

#Region " Get Propierties "

        Public ReadOnly Property GetGroup(ByVal GUID As System.Guid) As CharacteristicsGroup
            Get
                For Each c As CharacteristicsGroup In Me.Groups
                    ' Both sides go through ToString, so two Guids match exactly when their text
                    ' forms are equal.
                    If c.guid.ToString = GUID.ToString Then Return c
                Next c
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property GetDevice(ByVal GUID As String) As CharacteristicDevice
            Get
                For Each ch As CharacteristicsGroup In Me.Groups
                    For Each d As CharacteristicDevice In ch.Devices
                        ' The argument is compared with Guid.ToString output, which is lowercase
                        ' and hyphenated. An uppercase or brace-wrapped string finds nothing and
                        ' returns Nothing.
                        If d.guid.ToString = GUID Then Return d
                    Next
                Next ch
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property MCCBElectronic() As CharacteristicsGroup
            Get
                Dim ch As CharacteristicsGroup
                For Each ch In Me.Groups
                    ' Returns the first matching group in name order, or Nothing when no group has
                    ' that type.
                    If ch.DeviceType = CharacteristicsGroup.DeviceTypes.MCCBElectronic Then Return ch
                Next ch
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property MCCBThermoMagnetic() As CharacteristicsGroup
            Get
                Dim ch As CharacteristicsGroup
                For Each ch In Me.Groups
                    If ch.DeviceType = CharacteristicsGroup.DeviceTypes.MCCBThermoMagnetic Then Return ch
                Next ch
                Return Nothing
            End Get
        End Property
        Public ReadOnly Property MCCBs() As List(Of CharacteristicsGroup)
            Get
                Dim res As New List(Of CharacteristicsGroup)
                ' The list always has two entries, electronic first, and either entry can be
                ' Nothing.
                res.Add(MCCBElectronic)
                res.Add(MCCBThermoMagnetic)
                Return res
            End Get
        End Property

#End Region

#Region " Hyperbolic Functions "

        Private Const E As Double = 2.71828183
        Private Shared Function Ln(ByVal x As Double) As Double
            ' Math.Log is already the natural log. Dividing by the log of the rounded E scales the
            ' result by a factor very close to 1.
            Ln = Math.Log(x) / Math.Log(E)
        End Function

#End Region

#Region " Serializable Object Library Override Functions "

        ''' <summary>
        ''' The library reports no dependencies, so the dependency schema save does nothing and the
        ''' update simply returns success.
        ''' </summary>
        Protected Overrides Function HasDependencies() As Boolean
            Return False
        End Function
        Protected Overrides Sub SaveDependenciesSchemaVersion()
            ' Nothing
        End Sub
        Protected Overrides Function UpdateDependenciesSchema(Optional ByRef errors As String = "") As Boolean
            Return True
        End Function

#End Region

    End Class
End Namespace
