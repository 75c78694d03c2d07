' Adapts a HeatingProject to the Piping.IDefaultValues interface, so piping code can read default
' product tables and FFL values without knowing the heating project type. Each read-only property
' forwards to the project each time it is read. Nothing is cached here, so later changes to the
' project's defaults show through on the next read.
Imports VelmeMex.Piping.Products

Public Class PipingDefaultValues
    Implements Piping.IDefaultValues

    ''' <summary>
    ''' The project every property forwards to. It is set only in the constructor and never
    ''' replaced, so a Nothing project makes each forwarding property throw when read.
    ''' </summary>
    Dim project As HeatingProject
    Public Sub New(project As HeatingProject)
        Me.project = project
    End Sub

    Public ReadOnly Property CirculatorPumpTable As Piping.Products.PumpTable Implements Piping.IDefaultValues.CirculatorPumpTable
        Get
            Return project.DefaultCirculatorPumpTable
        End Get
    End Property

    Public ReadOnly Property ManifoldTable As Piping.Products.ManifoldTable Implements Piping.IDefaultValues.ManifoldTable
        Get
            Return project.DefaultManifoldTable
        End Get
    End Property

    Public ReadOnly Property BoilerRoomManifoldTable As Piping.Products.ManifoldTable Implements Piping.IDefaultValues.BoilerRoomManifoldTable
        Get
            Return project.DefaultBoilerRoomManifoldTable
        End Get
    End Property

    Public ReadOnly Property CustomMadeManifoldTable As Piping.Products.ManifoldTable Implements Piping.IDefaultValues.CustomMadeManifoldTable
        Get
            Return project.DefaultCustomMadeManifoldTable
        End Get
    End Property

    ''' <summary>
    ''' FFL_PRMAN and FFL_BRMAN go one level deeper, through project.HeatingSettings, so both also
    ''' need HeatingSettings to be set.
    ''' </summary>
    Public ReadOnly Property FFL_PRMAN As Double Implements Piping.IDefaultValues.FFL_PRMAN
        Get
            Return project.HeatingSettings.Default_FFL_PRMAN
        End Get
    End Property

    Public ReadOnly Property FFL_BRMAN As Double Implements Piping.IDefaultValues.FFL_BRMAN
        Get
            Return project.HeatingSettings.Default_FFL_BRMAN
        End Get
    End Property

    Public Property RigidPipeModel As Piping.Products.PipeModel Implements Piping.IDefaultValues.RigidPipeModel
        Get

        End Get
        Set(value As Piping.Products.PipeModel)
        End Set
    End Property
End Class
