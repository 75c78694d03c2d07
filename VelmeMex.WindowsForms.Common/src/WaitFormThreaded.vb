Imports System.Threading

Public Class WaitFormThreaded
    Dim thread As Thread

    Sub New(ByVal message As String, ByVal thread As Thread)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        LabelWait.Text = message
        Me.thread = thread
    End Sub


    ''' <summary>
    ''' A Thread starts only once; Join blocks the UI thread until the job ends, then the form
    ''' closes.
    ''' </summary>
    Private Sub WaitFormThreaded_Shown(sender As Object, e As EventArgs) Handles Me.Shown
        thread.Start()
        thread.Join()
        Close()
    End Sub

End Class
