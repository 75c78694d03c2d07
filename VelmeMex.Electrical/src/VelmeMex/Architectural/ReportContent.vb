' Holds one serializable piece of report text with its own new Guid, stored in a TString wrapper.
' The setter accepts only multi-line text.
Imports VelmeMex.Electrical
Namespace Global.VelmeMex.Architectural

    Public Class ReportContent
        Implements DataTypes.ISerializable

        Public Property guid As System.Guid = System.Guid.NewGuid() Implements DataTypes.ISerializable.guid

        Private _Content As New DataTypes.TString("", True)
        Public Property Content As String
            Get
                Return _Content.Value
            End Get
            Set(value As String)
                ' Any text without at least one Environment.NewLine is refused by throwing a plain
                ' Exception.
                If Not value.Contains(System.Environment.NewLine) Then Throw New Exception
                _Content.Value = value
            End Set
        End Property

    End Class
End Namespace
