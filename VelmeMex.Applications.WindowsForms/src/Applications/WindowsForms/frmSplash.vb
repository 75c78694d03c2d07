' Splash form that shows the application label, a background image from the executable's folder,
' and a version line built from the entry assembly.
Imports VelmeMex.Localization
Imports VelmeMex.WindowsForms
Imports System.Reflection
Namespace Applications.WindowsForms
Public Class frmSplash

    Public Sub New()
        InitializeComponent()
        LabelTitle.Text = Application.Current.Label
        ' The image path is resolved against the executable's folder.
        Using loadedImage As Image = Image.FromFile(IO.Path.Combine(IO.Path.GetDirectoryName(Assembly.GetEntryAssembly.Location), "splash-background.jpg"))
            ' The copy lets Using dispose the loaded image, which releases the file lock held by
            ' Image.FromFile.
            BackgroundImage = New Bitmap(loadedImage)
        End Using

        Dim Version As Version = Assembly.GetEntryAssembly.GetName.Version

        Dim exeFileInfo As New IO.FileInfo(Assembly.GetEntryAssembly.Location)

        LabelVersionInfo.Text = String.Format("v{0}   {1}/{2}", Version.ToString(3), exeFileInfo.CreationTime.Month, exeFileInfo.CreationTime.Year)
    End Sub

End Class
End Namespace
