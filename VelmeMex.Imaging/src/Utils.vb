''' <summary>
''' Provides static image helpers: finding .png names in source text, locating and loading image
''' files beside the running assembly, compositing, fading, resizing, cropping, greyscale, JPEG and
''' Base64 conversion, and finding edges in pixel rows. GetImage is the common way in for named
''' images; it resolves names through LocateImageFile, and the LED, icon and string-based merge
''' helpers all build on it. Most transforms draw onto a new Bitmap copy, but EdgesTransparent
''' writes into the image it is given, and Resize can return its input unchanged. The edge finders
''' sample the middle column and the middle row and match three-pixel channel patterns, trying one
''' pattern set first and a second set as a fallback.
''' </summary>
Public Class Utils

    ''' <summary>
    ''' Retrieves all filenames from the supplied code-text
    ''' </summary>
    ''' <param name="Code">Code or text to scan for filenames</param>
    ''' <returns></returns>
    ''' <remarks>filenames don't have to be complete, either 'Filename.png' or '"Filename.png"' format will be returned completely</remarks>
    Public Shared Function GetFilenames(Code As String) As List(Of String)
        ' Each line is scanned for ".png"; the name is taken back to the nearest quote or space,
        ' and each found name is masked before the scan repeats, so several names on one line are
        ' all collected.
        Dim result As New List(Of String)

        Dim filter As String = ".png"

        ' Only Environment.NewLine separates lines, so text with other line endings is treated as
        ' one long line.
        Dim lines() As String = Split(Code, Environment.NewLine)
        For Each line As String In lines
            ' Lines whose first non-blank character is an apostrophe are VB comment lines, and
            ' names in them are ignored.
            If Not line.TrimStart.StartsWith("'") Then
                While line.ToLowerInvariant.Contains(filter)
                    ' The match ignores case, so "a.PNG" is found and returned with its original
                    ' casing.
                    Dim pos As Integer = line.IndexOf(filter, StringComparison.InvariantCultureIgnoreCase)
                    Dim start As Integer = 0

                    ' Walks left from the dot one character at a time, for at most 255 steps,
                    ' until it reaches a quote or space. The name starts just after that
                    ' character. If no delimiter is found within that range, start stays 0 and the
                    ' whole prefix is taken.
                    For i = 1 To Byte.MaxValue
                        Dim check As Integer = pos - i
                        If check = 0 Then
                            start = 0
                            Exit For
                        End If

                        ' Trace for Img("a.png"): pos is 6, and at i=1 the character is "a". At
                        ' i=2 it is a quote, so start becomes 5.
                        Dim c As String = line.Substring(pos - i, 1)
                        If c = """" OrElse c = " " Then
                            start = pos - i + 1
                            Exit For
                        End If
                    Next

                    ' The length runs from start through the end of ".png". In the trace above
                    ' that is 6-5+4 = 5, which gives "a.png".
                    Dim value As String = line.Substring(start, pos - start + filter.Length)
                    ' Whether or not the value is accepted, the masking below still runs, so the
                    ' loop always moves past this occurrence.
                    If IsValidImageFilename(value) Then result.Add(value)

                    ' Every occurrence of the value on the line is replaced, ignoring case, by a
                    ' marker that contains no ".png". Each pass therefore removes at least one
                    ' match and the While ends. A name repeated on one line is added once.
                    line = Replace(line, value, "<<<replaced>>>", 1, -1, CompareMethod.Text)
                End While
            End If
        Next

        Return result
    End Function

    ''' <summary>
    ''' Rejects strings that start with a dot, contain more than one dot, or contain '*' or '&lt;'.
    ''' The '&lt;' check keeps text that includes the masking marker from GetFilenames out of the
    ''' results. For example, "..\a.png" and "a.b.png" both fail.
    ''' </summary>
    Private Shared Function IsValidImageFilename(s As String) As Boolean
        ' no leading dot is allowed
        If s.StartsWith(".") Then Return False

        ' only one dot is allowed
        Dim count As Integer = 0
        For Each c As Char In s
            If c = "." Then count += 1
        Next
        If count > 1 Then Return False

        If s.Contains("*") Then Return False
        If s.Contains("<") Then Return False

        Return True
    End Function

    ''' <summary>
    ''' Retrieves the image denoted by sName. sName will be resolved using LocateImageFile()
    ''' </summary>
    ''' <param name="sName">Filename (as in .vb file)</param>
    ''' <returns>Loaded image</returns>
    ''' <remarks></remarks>
    Public Shared Function GetImage(sName As String) As Image
        ' There are three outcomes: Nothing for a Nothing name, a blank 16x16 bitmap when no file
        ' is found, and Nothing when the file exists but cannot be loaded.
        If sName Is Nothing Then Return Nothing

        Dim filename As String = LocateImageFile(sName)
        If filename Is Nothing Then
            ' A missing file yields a transparent placeholder rather than Nothing, so callers such
            ' as MergeImage and GetIcon still receive an image.
            Return New Bitmap(16, 16)
        End If

        Try
            ' Image.FromFile keeps the file open until the returned image is disposed.
            Return Image.FromFile(filename)
        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Retrieves an embedded image from the specified assembly
    ''' </summary>
    ''' <param name="assembly">Assembly from which to load the image</param>
    ''' <param name="imageName">Name of the image including 'Properties'</param>
    ''' <returns>Image loaded</returns>
    ''' <remarks></remarks>
    Public Shared Function GetEmbeddedImage(assembly As Reflection.Assembly, imageName As String) As Image
        ' imageName must match the manifest resource name exactly, including its namespace prefix
        ' and case.
        Using s As IO.Stream = assembly.GetManifestResourceStream(imageName)
            Return Image.FromStream(s)
        End Using
    End Function

    ''' <summary>
    ''' Locates a graphics file on the hard disk or returns nothing
    ''' </summary>
    ''' <param name="name">Filename given in .vb project file</param>
    ''' <returns>Filename on the hard disk, if found, nothing otherwise</returns>
    ''' <remarks></remarks>
    Public Shared Function LocateImageFile(name As String) As String
        ' Candidates are built relative to the folder of the assembly holding this code, not the
        ' current working directory.
        Dim path As String = IO.Path.GetDirectoryName(Reflection.Assembly.GetExecutingAssembly.Location)

        Dim possibleLocations As List(Of String) = New List(Of String)
        ' Names written with backslashes, as GetLedImage builds them, are converted to the
        ' platform's separator before being combined.
        name = name.Replace("\"c, IO.Path.DirectorySeparatorChar)
        ' The order of additions sets the lookup priority, and the first existing file wins. If
        ' name is rooted, Path.Combine returns it unchanged, so every candidate becomes that same
        ' absolute path.
        possibleLocations.Add(IO.Path.Combine(path, name)) '..\..\..\bin\INEd\<file or Pictures\file>
        possibleLocations.Add(IO.Path.Combine(path, "Pictures", name)) '..\..\..\bin\INEd\Pictures\file

        possibleLocations.Add(IO.Path.Combine(path, "Pictures", "Common", name))
        possibleLocations.Add(IO.Path.Combine(path, "Pictures", "Accessories", name))
        possibleLocations.Add(IO.Path.Combine(path, "Pictures", "Products", name))

        For Each mgf As String In possibleLocations
            If IO.File.Exists(mgf) Then
                Return mgf
            End If
        Next

        ' Nothing here makes GetImage return its 16x16 placeholder.
        Return Nothing
    End Function

    ''' <summary>
    ''' Combines two images by overlaying img_overlay over imgBack
    ''' </summary>
    ''' <param name="imgBack">Image to retrieve size and content from</param>
    ''' <param name="imgOverlay">Image to put over bg</param>
    ''' <param name="position">location of overlay, defaults to 0</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function MergeImage(imgBack As String, imgOverlay As String, Optional position As OverlayPosition = OverlayPosition.UpperLeft) As Image
        ' Both names go through GetImage, so a missing file takes part in the merge as the blank
        ' 16x16 placeholder.
        Return MergeImage(GetImage(imgBack), GetImage(imgOverlay), position)
    End Function

    Public Shared Function GetEmptyImage(Width As Integer, Height As Integer, BackgroundColor As Color) As Image
        ' A new Bitmap starts fully transparent, so the fill is what gives the image its
        ' background colour.
        Dim mBack As New Bitmap(Width, Height)
        Dim gBack As Graphics = Graphics.FromImage(mBack)

        gBack.FillRectangle(New SolidBrush(BackgroundColor), New Rectangle(0, 0, Width, Height))

        gBack.Dispose()
        Return mBack
    End Function

    Public Shared Function MergeImage(imgBack As Image, imgOverlay As Image, Optional position As OverlayPosition = OverlayPosition.UpperLeft) As Image
        ' Drawing happens on a copy, so neither input image is modified.
        Dim mBack As New Bitmap(imgBack)
        Dim gBack As Graphics = Graphics.FromImage(mBack)

        Dim w As Single = imgBack.Width
        Dim h As Single = imgBack.Height
        Dim iw As Single = imgOverlay.Width
        Dim ih As Single = imgOverlay.Height

        Dim x, y As Single
        ' Offsets come from the two sizes. With a 48x48 background and a 16x16 overlay, LowerRight
        ' gives (32, 32) and MiddleLeft gives (0, 16). An overlay larger than the background gets
        ' negative offsets and is clipped.
        Select Case position
            Case OverlayPosition.UpperRight
                x = w - iw
                y = 0
            Case OverlayPosition.LowerLeft
                x = 0
                y = h - ih
            Case OverlayPosition.LowerRight
                x = w - iw
                y = h - ih
            Case OverlayPosition.Center
                x = w / 4
                y = w / 4
            Case OverlayPosition.MiddleLeft
                x = 0
                y = (h - ih) / 2
            Case OverlayPosition.MiddleRight
                x = w - iw
                y = (h - ih) / 2
            ' Any value not listed, including UpperLeft, places the overlay at the origin.
            Case Else ' Top left
                x = 0
                y = 0
        End Select

        gBack.DrawImage(imgOverlay, x, y)

        Return mBack
    End Function

    Public Shared Function MergeImage(imgBack As Image, imgOverlay As Image, position As Point) As Image
        Dim mBack As New Bitmap(imgBack)
        Dim gBack As Graphics = Graphics.FromImage(mBack)

        ' The point is in pixels of the copy. Parts of the overlay that fall outside the copy are
        ' clipped.
        gBack.DrawImage(imgOverlay, position.X, position.Y)

        Return mBack
    End Function

    Public Shared Function FadeImage(img As Image, Optional alpha As Integer = 160) As Image
        Dim mBack As New Bitmap(img)
        Dim gBack As Graphics = Graphics.FromImage(mBack)
        Dim backRect As New Rectangle(0, 0, img.Width, img.Height)

        ' Paints translucent white over a copy to wash the image out. An alpha of 0 leaves it
        ' unchanged, 255 turns it solid white, and Color.FromArgb throws for values outside 0 to
        ' 255.
        Dim backBrush As New SolidBrush(Color.FromArgb(alpha, 255, 255, 255))
        gBack.FillRectangle(backBrush, backRect)

        Return mBack
    End Function

    Public Shared Function ImageFromBase64(Source As String) As Image
        ' An empty string maps to Nothing, matching ImageToBase64, which maps Nothing to "". Text
        ' that is not valid Base64 makes Convert.FromBase64String throw.
        If Source = "" Then Return Nothing

        Dim bitmapData() As Byte = Convert.FromBase64String(Source)
        Dim streamBitmap As New IO.MemoryStream(bitmapData)
        ' The decoded image is copied into a new Bitmap so that the result can outlive the memory
        ' stream closed below.
        Dim bitmapImage As New Bitmap(Image.FromStream(streamBitmap))

        streamBitmap.Close()
        streamBitmap.Dispose()

        Return bitmapImage
    End Function

    Public Shared Function ImageToBase64(Image As Image) As String
        If Image Is Nothing Then Return ""

        Dim stream As New IO.MemoryStream()

        ' The image is always encoded as JPEG, which is lossy and drops transparency. A PNG
        ' round-tripped through ImageFromBase64 therefore does not come back pixel-for-pixel.
        Image.Save(stream, Drawing.Imaging.ImageFormat.Jpeg)

        Dim imageBytes = stream.ToArray()
        stream.Close()
        stream.Dispose()

        Return Convert.ToBase64String(imageBytes, 0, imageBytes.Length)
    End Function

    Public Shared Function GetImageF(sName As String) As Image
        ' The path is opened as given, without LocateImageFile, so a missing file throws instead
        ' of producing a placeholder.
        Dim imageFile As New IO.FileStream(sName, IO.FileMode.Open, IO.FileAccess.Read)
        Dim img As Image = Image.FromStream(imageFile)
        imageFile.Close()

        Return img
    End Function

    Public Shared Function GetIcon(sName As String, Optional preferedSize As Integer = -1) As Icon
        ' The extension test is case-sensitive, so "A.ICO" takes the conversion branch below.
        If sName.EndsWith(".ico") Then
            Dim ico As String = LocateImageFile(sName)
            If ico Is Nothing Then Return Nothing
            If preferedSize > 0 Then
                ' A positive preferedSize requests a square icon of that size from the file. Zero
                ' or a negative value loads the default size.
                Return New Icon(ico, New Size(preferedSize, preferedSize))
            Else
                Return New Icon(ico)
            End If

        Else
            ' convert bmp/png/gif... to ico
            Dim img As Image = GetImage(sName)
            If img IsNot Nothing Then
                Dim b As New Bitmap(img, img.Width, img.Height)
                ' GetHicon creates an unmanaged icon handle from the bitmap copy, and
                ' Icon.FromHandle wraps that handle.
                Return Icon.FromHandle(b.GetHicon)

            Else
                Return Nothing

            End If

        End If
    End Function

    Public Shared Function IsImage(filename As String) As Boolean
        ' The comparison ignores case, but only these five extensions count. ".jpeg", ".tiff" and
        ' ".ico" all return False.
        If filename.ToLowerInvariant.EndsWith(".jpg") Then Return True
        If filename.ToLowerInvariant.EndsWith(".bmp") Then Return True
        If filename.ToLowerInvariant.EndsWith(".gif") Then Return True
        If filename.ToLowerInvariant.EndsWith(".png") Then Return True
        If filename.ToLowerInvariant.EndsWith(".tif") Then Return True

        Return False
    End Function

    ''' <summary>
    ''' Retrieves a blank or a led image, small or big sized
    ''' </summary>
    ''' <param name="color">Color of the led</param>
    ''' <param name="lLedOn">Led on?</param>
    ''' <param name="small">Small image?</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetLedImage(color As Color, Optional lLedOn As Boolean = True, Optional small As Boolean = False) As Image
        ' The name is built from Color.Name in lower case. For Color.Red, on and small, it becomes
        ' "Overlays\led_red_on_small.png", which LocateImageFile finds as
        ' Pictures/Overlays/led_red_on_small.png. For colours made from ARGB values, Color.Name is
        ' a hex string, not a word.
        Dim mgf As String = ""
        If small Then
            If lLedOn Then
                mgf = "Overlays\led_" & color.Name.ToLowerInvariant() & "_on_small.png"
            Else
                mgf = "Overlays\led_" & color.Name.ToLowerInvariant() & "_off_small.png"
            End If
        Else
            If lLedOn Then
                mgf = "Common\led_" & color.Name.ToLowerInvariant() & "_on.png"
            Else
                mgf = "Common\led_" & color.Name.ToLowerInvariant() & "_off.png"
            End If
        End If
        ' A missing LED file gives GetImage's blank placeholder, not Nothing.
        Return GetImage(mgf)
    End Function

    ''' <summary>
    ''' Retrieves a product image including a red/green dot
    ''' </summary>
    ''' <param name="image">Name of product image</param>
    ''' <param name="color">Color of the overlay</param>
    ''' <param name="lLedOn">Led on?</param>
    ''' <param name="OverlayPosition">Led position</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetImageWithLed(image As String, color As Color, Optional lLedOn As Boolean = True, Optional OverlayPosition As OverlayPosition = OverlayPosition.LowerRight) As Image
        ' The small LED variant is always used. Since a missing LED file comes back as a
        ' placeholder, the Else branch runs only when the LED file exists but fails to load.
        Dim img_overlay As Image = GetLedImage(color, lLedOn, True)
        If img_overlay IsNot Nothing Then
            Return MergeImage(GetImage(image), img_overlay, OverlayPosition)
        Else
            Return GetImage(image)
        End If
    End Function

    ''' <summary>
    ''' Resizes the supplied image to newWidth and maintains aspect ratio
    ''' </summary>
    ''' <param name="Img">Image</param>
    ''' <param name="NewWidth">New width of image</param>
    ''' <returns>Resized image</returns>
    ''' <remarks>Source: http://www.codeproject.com/KB/cpp/ImageWidth_Example.aspx?msg=2049976#xx2049976xx</remarks>
    Public Shared Function ResizeImage(Img As Image, NewWidth As Integer) As Image
        Dim bmp As New Bitmap(Img)

        Dim ImageRatio As Double
        ' The ratio is width over height. Zero dimensions cannot reach here, because Bitmap
        ' rejects them.
        ImageRatio = CType(bmp.Width, Double) / CType(bmp.Height, Double)

        ' new height
        Dim newHeight As Integer
        ' Assigning the Double result to an Integer rounds to the nearest whole number, with ties
        ' going to even. For example, 300x200 resized to width 100 has a ratio of 1.5, and 66.67
        ' becomes 67. A very wide image can round to height 0, which the Bitmap constructor below
        ' rejects.
        newHeight = NewWidth / ImageRatio

        'New Widths and Heigths:
        Dim newW As Integer
        newW = NewWidth
        Dim newH As Integer
        newH = newHeight

        Dim newBmp As New Bitmap(newW, newH)

        Dim g As Graphics = Graphics.FromImage(newBmp)

        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        ' The whole source is scaled into the new size, with bicubic interpolation for smoother
        ' results.
        g.DrawImage(bmp, New Rectangle(0, 0, newW, newH), New Rectangle(0, 0, bmp.Width, bmp.Height), GraphicsUnit.Pixel)

        g.Dispose()
        bmp.Dispose()

        Return newBmp
    End Function

    ''' <summary>
    ''' Resizes the supplied image to fit into MaxWidth and MaxHeight
    ''' </summary>
    ''' <param name="Img">Bitmap to resize</param>
    ''' <param name="MaxWidth">Maximum width</param>
    ''' <param name="MaxHeight">Maximum height</param>
    ''' <returns></returns>
    ''' <remarks>Gives bmp new dimensions and maintains ratio</remarks>
    Public Shared Function Resize(Img As Image, MaxWidth As Integer, MaxHeight As Integer, Optional ResizeOnlyIfLarger As Boolean = True) As Image
        Dim bmp As New Bitmap(Img)

        If ResizeOnlyIfLarger Then
            ' When both sides already fit, the original instance is returned, not a copy, so the
            ' caller may get back the object it passed in.
            If Img.Width <= MaxWidth AndAlso Img.Height <= MaxHeight Then
                Return Img
            End If
        End If

        Dim newW As Integer, newH As Integer
        ' The side that is pinned to its limit depends only on orientation. A portrait 300x600
        ' into 100x100 becomes 50x100, and a landscape or square 600x300 becomes 100x50.
        If Img.Height > Img.Width Then
            newH = MaxHeight
            newW = (Img.Width * MaxHeight) / Img.Height
        Else
            newW = CInt(MaxWidth)
            newH = CInt((Img.Height * MaxWidth) / Img.Width)
        End If

        Dim newBmp As New Bitmap(newW, newH)
        Dim g As Graphics = Graphics.FromImage(newBmp)

        g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic

        g.DrawImage(bmp, New Rectangle(0, 0, newW, newH), New Rectangle(0, 0, bmp.Width, bmp.Height), GraphicsUnit.Pixel)

        g.Dispose()
        bmp.Dispose()

        Return newBmp
    End Function

    ''' <summary>
    ''' Retrieves an area of the bitmap, both points the first inclusive, the latter exclusive (i.e. it's as in a rectangle)
    ''' </summary>
    ''' <param name="Img">Bitmap to crop</param>
    ''' <param name="x">Top left corner</param>
    ''' <param name="y">Top left corner</param>
    ''' <param name="width">Width of rectangle</param>
    ''' <param name="height">Height of rectangle</param>
    ''' <returns>Cropped image</returns>
    Public Shared Function Crop(Img As Image, x As Integer, y As Integer, width As Integer, height As Integer) As Image
        ' The rectangle is in source pixels. Crop(img, 10, 20, 30, 40) copies x 10..39 and y
        ' 20..59 into a 30x40 result, and any part outside the source stays transparent.
        Dim rect As New Rectangle(x, y, width, height)

        Dim bmp As New Bitmap(rect.Width, rect.Height)
        Using grph As Graphics = Graphics.FromImage(bmp)
            grph.DrawImage(Img, New Rectangle(0, 0, rect.Width, rect.Height), rect, GraphicsUnit.Pixel)
            ' Returning inside Using disposes only the Graphics; the bitmap itself is handed to
            ' the caller.
            Return bmp
        End Using
    End Function

    ''' <summary>
    ''' Retrieves an area of the bitmap, both points the first inclusive, the latter exclusive (i.e. it's as in a rectangle)
    ''' </summary>
    ''' <param name="Img">Bitmap to crop</param>
    ''' <param name="TopLeftPoint">Top left corner</param>
    ''' <param name="BottomRightPoint">Bottom right corner</param>
    ''' <returns>Cropped image</returns>
    Public Shared Function Crop(Img As Image, TopLeftPoint As Point, BottomRightPoint As Point) As Image
        ' The bottom-right point is exclusive, so (10,20) to (40,60) gives a 30x40 area.
        Dim width As Integer = BottomRightPoint.X - TopLeftPoint.X
        Dim height As Integer = (BottomRightPoint.Y - TopLeftPoint.Y)
        Dim rect As New Rectangle(TopLeftPoint.X, TopLeftPoint.Y, width, height)

        Dim bmp As New Bitmap(rect.Width, rect.Height)
        Using grph As Graphics = Graphics.FromImage(bmp)
            grph.DrawImage(Img, New Rectangle(0, 0, rect.Width, rect.Height), rect, GraphicsUnit.Pixel)
            Return bmp
        End Using
    End Function

    ''' <summary>
    ''' Retrieves an array of pixels from (x, y) to (x+9, y+9)
    ''' </summary>
    ''' <param name="bm"></param>
    ''' <param name="x"></param>
    ''' <param name="y"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetSample(bm As Bitmap, x As Integer, y As Integer) As Color(,)
        Dim sample(10, 10) As Color

        ' Reads a 10x10 block starting at (x, y), indexed (column, row). GetPixel throws if any
        ' part of the block lies outside the bitmap.
        For xx As Integer = 0 To 9
            For yy As Integer = 0 To 9
                sample(xx, yy) = bm.GetPixel(x + xx, y + yy)
            Next
        Next

        Return sample
    End Function

    ''' <summary>
    ''' Returns on the first differing pixel. Pixels read by GetPixel carry no colour names, so
    ''' comparing two samples compares ARGB values only.
    ''' </summary>
    Private Shared Function SamplesMatch(sample1(,) As Color, sample2(,) As Color) As Boolean
        Dim equal As Boolean = True
        For xx As Integer = 0 To 9
            For yy As Integer = 0 To 9
                If Not sample1(xx, yy) = sample2(xx, yy) Then
                    Return False
                End If
            Next
        Next

        Return True
    End Function

    ''' <summary>
    ''' Makes the edges of the supplied image transparent
    ''' </summary>
    ''' <param name="img"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function EdgesTransparent(img As Image) As Image
        ' This is a cast, not a copy: the caller's image is changed in place, and a non-Bitmap
        ' Image throws here. SetPixel also throws for indexed pixel formats.
        Dim b As Bitmap = img

        ' Each corner gets 12 pixels set to fully transparent, in rows of 5, 3, 2, 1 and 1
        ' stepping inward, which rounds off the corners. The image must be at least 5 pixels in
        ' each direction.
        b.SetPixel(0, 0, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(1, 0, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(2, 0, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(3, 0, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(4, 0, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(0, 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(1, 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(2, 1, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(0, 2, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(1, 2, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(0, 3, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(0, 4, Color.FromArgb(0, 0, 0, 0))

        ' top right
        b.SetPixel(b.Width - 1, 0, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 2, 0, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 3, 0, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 4, 0, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 5, 0, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(b.Width - 1, 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 2, 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 3, 1, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(b.Width - 1, 2, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 2, 2, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(b.Width - 1, 3, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 1, 4, Color.FromArgb(0, 0, 0, 0))

        ' bottom left
        b.SetPixel(0, b.Height - 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(1, b.Height - 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(2, b.Height - 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(3, b.Height - 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(4, b.Height - 1, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(0, b.Height - 2, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(1, b.Height - 2, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(2, b.Height - 2, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(0, b.Height - 3, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(1, b.Height - 3, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(0, b.Height - 4, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(0, b.Height - 5, Color.FromArgb(0, 0, 0, 0))

        ' bottom right
        b.SetPixel(b.Width - 1, b.Height - 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 2, b.Height - 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 3, b.Height - 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 4, b.Height - 1, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 5, b.Height - 1, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(b.Width - 1, b.Height - 2, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 2, b.Height - 2, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 3, b.Height - 2, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(b.Width - 1, b.Height - 3, Color.FromArgb(0, 0, 0, 0))
        b.SetPixel(b.Width - 2, b.Height - 3, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(b.Width - 1, b.Height - 4, Color.FromArgb(0, 0, 0, 0))

        b.SetPixel(b.Width - 1, b.Height - 5, Color.FromArgb(0, 0, 0, 0))

        Return b
    End Function

    Public Shared Function GetVerticalLine(img As Bitmap, x As Integer) As List(Of Color)
        ' Returns the pixels of column x from top to bottom, so the list length equals the image
        ' height.
        Dim result As New List(Of Drawing.Color)

        For y As Integer = 0 To img.Height - 1
            result.Add(img.GetPixel(x, y))
        Next

        Return result
    End Function

    Public Shared Function GetHorizontalLine(img As Bitmap, y As Integer) As List(Of Color)
        ' Returns the pixels of row y from left to right, so the list length equals the image
        ' width.
        Dim result As New List(Of Drawing.Color)

        For x As Integer = 0 To img.Width - 1
            result.Add(img.GetPixel(x, y))
        Next

        Return result
    End Function

    Public Shared Sub FindWindowEdges(img As Image, ByRef Top As Integer, ByRef Left As Integer, ByRef Bottom As Integer, ByRef Right As Integer, Optional Threshold As Integer = 15)
        ' The image is cast rather than copied, so it must actually be a Bitmap.
        Dim bm As Bitmap = img

        ' Width/2 is converted to Integer with rounding. A width of 101 gives 50.5, which rounds
        ' to column 50.
        Dim v As List(Of Color) = GetVerticalLine(bm, bm.Width / 2)
        ' Top and Left are searched for in the first half of the line, and Bottom and Right in the
        ' second half. Each is -1 when neither pattern set matches, and the Threshold given here
        ' replaces the finders' own default of 30.
        Top = FindActiveWindowShadowStart(v, Threshold)
        If Top < 0 Then ' could not find active window, check alternative inactive color scheme
            Top = FindInactiveWindowShadowStart(v, Threshold)
        End If

        Dim h As List(Of Color) = GetHorizontalLine(bm, bm.Height / 2)
        Left = FindActiveWindowShadowStart(h, Threshold)
        If Left < 0 Then ' could not find active window, check alternative inactive color scheme
            Left = FindInactiveWindowShadowStart(h, Threshold)
        End If

        Bottom = FindActiveWindowShadowEnd(v, Threshold)
        If Bottom < 0 Then ' could not find active window, check alternative inactive color scheme
            Bottom = FindInactiveWindowShadowEnd(v, Threshold)
        End If

        Right = FindActiveWindowShadowEnd(h, Threshold)
        If Right < 0 Then ' could not find active window, check alternative inactive color scheme
            Right = FindInactiveWindowShadowEnd(h, Threshold)
        End If
    End Sub

    ''' <summary>
    ''' Runs the same sequence of matchers as FindWindowEdges, on the same middle column and middle
    ''' row.
    ''' </summary>
    Public Shared Sub FindRibbonButtonEdges(img As Image, ByRef Top As Integer, ByRef Left As Integer, ByRef Bottom As Integer, ByRef Right As Integer, Optional Threshold As Integer = 15)
        Dim bm As Bitmap = img

        Dim v As List(Of Color) = GetVerticalLine(bm, bm.Width / 2)
        Top = FindActiveWindowShadowStart(v, Threshold)
        If Top < 0 Then ' could not find active window, check alternative inactive color scheme
            Top = FindInactiveWindowShadowStart(v, Threshold)
        End If

        Dim h As List(Of Color) = GetHorizontalLine(bm, bm.Height / 2)
        Left = FindActiveWindowShadowStart(h, Threshold)
        If Left < 0 Then ' could not find active window, check alternative inactive color scheme
            Left = FindInactiveWindowShadowStart(h, Threshold)
        End If

        Bottom = FindActiveWindowShadowEnd(v, Threshold)
        If Bottom < 0 Then ' could not find active window, check alternative inactive color scheme
            Bottom = FindInactiveWindowShadowEnd(v, Threshold)
        End If

        Right = FindActiveWindowShadowEnd(h, Threshold)
        If Right < 0 Then ' could not find active window, check alternative inactive color scheme
            Right = FindInactiveWindowShadowEnd(h, Threshold)
        End If
    End Sub

    Private Shared Function FindActiveWindowShadowStart(ImageLine As List(Of Color), Optional Threshold As Integer = 30) As Integer
        ' For each x in the first half, compares the red channels of pixels x, x+1 and x+2 with
        ' three fixed reference values. All three differences must be strictly below Threshold.
        ' The return value is the middle index: with reference reds at 10, 11 and 12, the result
        ' is 11.
        For x As Integer = 0 To ImageLine.Count / 2
            Dim r0 As Integer = ImageLine(x).R
            Dim r1 As Integer = ImageLine(x + 1).R
            Dim r2 As Integer = ImageLine(x + 2).R

            If Math.Abs(r0 - 130) < Threshold AndAlso
                Math.Abs(r1 - 40) < Threshold AndAlso
                Math.Abs(r2 - 244) < Threshold Then
                Return x + 1
            End If
        Next

        Return -1
    End Function

    Private Shared Function FindRibbonButtonStart(ImageLine As List(Of Color), Optional Threshold As Integer = 30) As Integer
        ' Follows the same scheme as FindActiveWindowShadowStart, but compares the blue channel
        ' against its own reference values.
        For x As Integer = 0 To ImageLine.Count / 2
            Dim r0 As Integer = ImageLine(x).B
            Dim r1 As Integer = ImageLine(x + 1).B
            Dim r2 As Integer = ImageLine(x + 2).B

            If Math.Abs(r0 - 185) < Threshold AndAlso
                Math.Abs(r1 - 249) < Threshold AndAlso
                Math.Abs(r2 - 234) < Threshold Then
                Return x + 1
            End If
        Next

        Return -1
    End Function

    Private Shared Function FindActiveWindowShadowEnd(ImageLine As List(Of Color), Optional Threshold As Integer = 30) As Integer
        ' Scans from the middle to Count-3, so x+2 stays within the list. On a match it returns
        ' the index of the third pixel of the triple.
        For x As Integer = ImageLine.Count / 2 To ImageLine.Count - 3
            Dim r0 As Integer = ImageLine(x).R
            Dim r1 As Integer = ImageLine(x + 1).R
            Dim r2 As Integer = ImageLine(x + 2).R

            If Math.Abs(r0 - 238) < Threshold AndAlso
                Math.Abs(r1 - 37) < Threshold AndAlso
                Math.Abs(r2 - 97) < Threshold Then
                Return x + 2
            End If
        Next

        Return -1
    End Function

    Private Shared Function FindRibbonButtonEnd(ImageLine As List(Of Color), Optional Threshold As Integer = 30) As Integer
        ' Follows the same scheme as FindActiveWindowShadowEnd, but compares the blue channel.
        For x As Integer = ImageLine.Count / 2 To ImageLine.Count - 3
            Dim r0 As Integer = ImageLine(x).B
            Dim r1 As Integer = ImageLine(x + 1).B
            Dim r2 As Integer = ImageLine(x + 2).B

            If Math.Abs(r0 - 184) < Threshold AndAlso
                Math.Abs(r1 - 37) < Threshold AndAlso
                Math.Abs(r2 - 97) < Threshold Then
                Return x + 2
            End If
        Next

        Return -1
    End Function

    Private Shared Function FindInactiveWindowShadowStart(ImageLine As List(Of Color), Optional Threshold As Integer = 30) As Integer
        ' Uses the start-side red-channel scheme with a second set of reference values, and serves
        ' as the fallback when the active pattern is not found.
        For x As Integer = 0 To ImageLine.Count / 2
            Dim r0 As Integer = ImageLine(x).R
            Dim r1 As Integer = ImageLine(x + 1).R
            Dim r2 As Integer = ImageLine(x + 2).R

            If Math.Abs(r0 - 198) < Threshold AndAlso
                Math.Abs(r1 - 102) < Threshold AndAlso
                Math.Abs(r2 - 253) < Threshold Then
                Return x + 1
            End If
        Next

        Return -1
    End Function

    Private Shared Function FindInactiveWindowShadowEnd(ImageLine As List(Of Color), Optional Threshold As Integer = 30) As Integer
        ' Uses the end-side red-channel scheme with a second set of reference values, again as the
        ' fallback for the active pattern.
        For x As Integer = ImageLine.Count / 2 To ImageLine.Count - 3
            Dim r0 As Integer = ImageLine(x).R
            Dim r1 As Integer = ImageLine(x + 1).R
            Dim r2 As Integer = ImageLine(x + 2).R

            If Math.Abs(r0 - 254) < Threshold AndAlso
                Math.Abs(r1 - 102) < Threshold AndAlso
                Math.Abs(r2 - 180) < Threshold Then
                Return x + 2
            End If
        Next

        Return -1
    End Function

    ''' <summary>
    ''' JpegCompressionLevel is passed as the JPEG Quality parameter, normally 0 to 100. Any
    ''' exception, including a failed save, is swallowed and reported as False.
    ''' </summary>
    Public Shared Function SaveToJpeg(FilePath As String, m As Image, JpegCompressionLevel As Long) As Boolean
        Try
            Dim info As Drawing.Imaging.ImageCodecInfo = GetEncoder(Drawing.Imaging.ImageFormat.Jpeg)
            Dim myEncoder As Drawing.Imaging.Encoder = Drawing.Imaging.Encoder.Quality
            Dim myEncoderParameters As New Drawing.Imaging.EncoderParameters(1)
            ' Encoder.Quality needs its value as a Long, which is why the parameter type is Long.
            Dim myEncoderParameter As New Drawing.Imaging.EncoderParameter(myEncoder, JpegCompressionLevel)
            myEncoderParameters.Param(0) = myEncoderParameter
            m.Save(FilePath, info, myEncoderParameters)

            Return True
        Catch ex As Exception
        End Try

        Return False
    End Function

    Private Shared Function GetEncoder(ByVal format As Drawing.Imaging.ImageFormat) As Drawing.Imaging.ImageCodecInfo
        ' Returns the first codec whose FormatID equals the format's Guid, or Nothing if none
        ' matches.
        Dim codecs As Drawing.Imaging.ImageCodecInfo() = Drawing.Imaging.ImageCodecInfo.GetImageDecoders()

        Dim codec As Drawing.Imaging.ImageCodecInfo
        For Each codec In codecs
            If codec.FormatID = format.Guid Then
                Return codec
            End If
        Next

        Return Nothing
    End Function

    Public Shared Function GreyScale(m As Image) As Image
        ' Each output R, G and B equals 0.299R + 0.587G + 0.114B of the source pixel, and alpha
        ' passes through unchanged. Pure red (255,0,0) becomes about 76 in every channel.
        Dim mat As New Drawing.Imaging.ColorMatrix(New Single()() _
           {
              New Single() {0.299, 0.299, 0.299, 0, 0},
              New Single() {0.587, 0.587, 0.587, 0, 0},
              New Single() {0.114, 0.114, 0.114, 0, 0},
              New Single() {0, 0, 0, 1, 0},
              New Single() {0, 0, 0, 0, 1}
           })

        Dim bm As New Bitmap(m)
        Dim ia As New Drawing.Imaging.ImageAttributes
        ia.SetColorMatrix(mat)
        Using g As Graphics = Graphics.FromImage(bm)
            ' The copy is redrawn onto itself through the colour matrix, so the input image is
            ' left untouched.
            g.DrawImage(bm, New Rectangle(0, 0, bm.Width, bm.Height), 0, 0, bm.Width, bm.Height, GraphicsUnit.Pixel, ia)
        End Using

        Return bm
    End Function

    Public Enum SearchDirection
        TopToBottomLeftToRight = 1
        BottomToTopRightToLeft = 2
    End Enum

    ''' <summary>
    ''' MergeImage handles the listed positions explicitly and sends any other value to the top-left
    ''' corner.
    ''' </summary>
    Public Enum OverlayPosition
        UpperLeft = 0
        UpperRight = 1
        Center = 2
        LowerLeft = 3
        LowerRight = 4
        MiddleLeft = 5
        MiddleRight = 6
    End Enum

End Class
