''' <summary>
''' Class used to implement Color types with validation and ranges.
''' </summary>
Public Class TColor
    Implements ISerializableType, IHasSchemaInfo

    Public Property SchemaInfo As SchemaInfo Implements IHasSchemaInfo.SchemaInfo

    Public Property Serialize As Boolean Implements ISerializableType.Serialize

    ''' <summary>
    ''' The channels are kept apart as bytes; both SystemColor and the "R,G,B,A" text read and write
    ''' these four fields.
    ''' </summary>
    Private _Alpha As Byte
    Private _R As Byte
    Private _G As Byte
    Private _B As Byte

    ''' <summary>
    ''' All defaults give an alpha of 0, so New TColor() is transparent black; pass Alpha 255 for an
    ''' opaque color.
    ''' </summary>
    Public Sub New(Optional R As Byte = 0,
                   Optional G As Byte = 0,
                   Optional B As Byte = 0,
                   Optional Alpha As Byte = 0,
                   Optional serialize As Boolean = True,
                   Optional OldFieldName As String = "",
                   Optional Comments As String = "",
                   Optional Category As String = "",
                   Optional PropertyType As SchemaInfo.PropType = SchemaInfo.PropType.ColorPicker,
                   Optional ResourceFile As String = "")

        Me._R = R
        Me._G = G
        Me._B = B
        Me._Alpha = Alpha
        Me.Serialize = serialize

        ' The schema default is always White, whatever channels are given, so TColor instances
        ' with matching other arguments share one SchemaInfo.
        Me.SchemaInfo = SchemaInfo.GetSchemaInfo(System.Drawing.Color.White, , , , , , OldFieldName, Comments, , Category, PropertyType, , ResourceFile)

    End Sub

    Public Sub New(Color As System.Drawing.Color, Optional serialize As Boolean = True,
               Optional OldFieldName As String = "",
               Optional Comments As String = "",
               Optional Category As String = "",
               Optional PropertyType As SchemaInfo.PropType = SchemaInfo.PropType.ColorPicker,
                   Optional ResourceFile As String = "")

        Me.SystemColor = Color
        Me.Serialize = serialize

        ' Passes DisplayZeroValues True, unlike the byte constructor, so the two constructors get
        ' different SchemaInfo instances even with the same other arguments.
        Me.SchemaInfo = SchemaInfo.GetSchemaInfo(System.Drawing.Color.White, , , , , , OldFieldName, Comments, , Category, PropertyType, True, ResourceFile)

    End Sub

    ''' <summary>
    ''' The text form is R,G,B,A with alpha last; for example, opaque red is "255,0,0,255".
    ''' </summary>
    Public Property SerializedValue As Object Implements ISerializableType.SerializedValue
        Get
            Return Me.ToString
        End Get
        Set(value As Object)
            If value Is Nothing OrElse value.ToString.Trim = "" Then Return
            Dim parts = value.ToString.Split(","c)
            ' Text without exactly four parts is ignored and the color is kept. Within four parts,
            ' Byte.TryParse sets any part it cannot read to 0, so "255,x,0,255" gives G = 0.
            If parts.Length = 4 Then
                Byte.TryParse(parts(0), Me._R)
                Byte.TryParse(parts(1), Me._G)
                Byte.TryParse(parts(2), Me._B)
                Byte.TryParse(parts(3), Me._Alpha)
            End If
        End Set
    End Property

    Public Overrides Function ToString() As String
        Return _R.ToString & "," & _G.ToString & "," & _B.ToString & "," & _Alpha.ToString
    End Function

    Public Property SystemColor As System.Drawing.Color
        Get
            ' FromArgb takes alpha first, though the text form puts it last.
            Return Drawing.Color.FromArgb(Me._Alpha, Me._R, Me._G, Me._B)
        End Get
        Set(value As System.Drawing.Color)
            Me._Alpha = value.A
            Me._R = value.R
            Me._G = value.G
            Me._B = value.B
        End Set
    End Property

End Class
