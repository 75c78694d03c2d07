' Builds the splash form from the entry assembly's version and the files in its folder. The Dir
' property locates that folder, and the file properties pick the first title and background files
' that match fixed patterns.
Imports System.Reflection

Public Class SplashScreen
	Public Sub New()
		InitializeComponent()

		Dim assemblyVersion As Version =  Assembly.GetEntryAssembly.GetName.Version
		Dim fileInfo As New IO.FileInfo(Assembly.GetEntryAssembly.Location)
		' The version is cut to three parts and the file date to month/year, e.g. "v26.0.0
		' 7/2024".
		LabelVersionInfo.Text = $"v{assemblyVersion.ToString(3)}   {fileInfo.LastWriteTime.Month}/{fileInfo.LastWriteTime.Year}"
		LabelTitle.Text = IO.File.ReadAllText(InfoFile)
		' The image is copied into a new Bitmap so that the file is released when the loaded image
		' is disposed.
		Using loadedImage As Image = Image.FromFile(SplashBackgroundFile)
			BackgroundImage = New Bitmap(loadedImage)
		End Using
		Dim background As Image = BackgroundImage
		AddHandler Disposed, Sub(sender, e) background.Dispose()
		BackgroundImageLayout = ImageLayout.Stretch
		ShowInTaskbar = False
		Logo.Visible = LogoVisible
	End Sub

	Private ReadOnly Property Dir As IO.DirectoryInfo
		Get
			Return New IO.DirectoryInfo(IO.Path.GetDirectoryName(Assembly.GetEntryAssembly.Location))
		End Get
	End Property

	Private ReadOnly Property InfoFile As String
		Get
			' Throws if no file matches.
			Dim file As IO.FileInfo = Dir.GetFiles("splash-info*.txt")(0)
			Return file.FullName
		End Get
	End Property

	Private ReadOnly Property SplashBackgroundFile As String
		Get
			Dim file As IO.FileInfo = Dir.GetFiles("splash-background*.jpg")(0)
			Return file.FullName
		End Get
	End Property

	Private ReadOnly Property LogoVisible As Boolean
		Get
			' The test is case-sensitive and checks the full path.
			Return Not(SplashBackgroundFile.Contains("asmart"))
		End Get
	End Property
End Class
