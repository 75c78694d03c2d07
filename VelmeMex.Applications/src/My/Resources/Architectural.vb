Option Strict On
Option Explicit On

Imports System.Drawing

Namespace My.Resources

    ''' <summary>
    ''' Images of the architectural commands (flats) that menus of the applications show.
    ''' The art is not shipped: each image is a blank (transparent) placeholder of the size its
    ''' name gives.
    ''' </summary>
    Public NotInheritable Class Architectural

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property AddFlat_s16x16 As Bitmap
            Get
                Return Placeholder(16, 16)
            End Get
        End Property

        Public Shared ReadOnly Property RenameFlat_s16x16 As Bitmap
            Get
                Return Placeholder(16, 16)
            End Get
        End Property

        Public Shared ReadOnly Property DeleteFlat_s16x16 As Bitmap
            Get
                Return Placeholder(16, 16)
            End Get
        End Property

        ''' <summary>
        ''' A new transparent image on each call, so a caller may dispose the one it was given.
        ''' </summary>
        Private Shared Function Placeholder(width As Integer, height As Integer) As Bitmap
            Return New Bitmap(width, height, System.Drawing.Imaging.PixelFormat.Format32bppArgb)
        End Function

    End Class

End Namespace
