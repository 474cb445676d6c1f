Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D


''' <summary>
''' Shared helpers only. Because this class is called Graphics, the bare name Graphics inside it
''' means this class, so GDI+ drawing surfaces are written as Drawing.Graphics or
''' System.Drawing.Graphics. Most members wrap their work in On Error, clear Err and report failure
''' only as Nothing or False. GetFormImage and the RenderBitmapGrayscale overloads have no handler,
''' so their exceptions reach the caller.
''' </summary>
Public Class Graphics

#Region "Public Functions"





    ''' <summary>
    ''' Shows a grayscale snapshot of the form's client area in the given picture box
    ''' </summary>
    ''' <param name="oFrm"></param>
    ''' <remarks></remarks>
    Public Shared Sub GrayForm(ByRef oFrm As Form, ByRef oPictureBox As PictureBox)
        Dim oBitmap As Bitmap
        Dim oGrphx As Drawing.Graphics
        Dim oPic As PictureBox


        ' The snapshot is taken before the picture box is placed over the client area and shown.
        ' This way the capture holds the form's own controls and not the box.
        oBitmap = Helpers.Graphics.GetFormImage(oFrm)
        With oPictureBox
            .Top = 0
            .Left = 0
            .Height = oFrm.ClientSize.Height
            .Width = oFrm.ClientSize.Width
            .Visible = True
            .BringToFront()
        End With

        oPictureBox.Image = oBitmap
        ' This Graphics draws onto the bitmap the box displays, so the grayscale pass overwrites
        ' the snapshot in place.
        oGrphx = System.Drawing.Graphics.FromImage(oPictureBox.Image)
        Helpers.Graphics.RenderBitmapGrayscale(oGrphx, CType(oPictureBox.Image, Bitmap))


        ' Drawing into the Image does not make the PictureBox repaint, so Refresh is needed to
        ' show the gray version.
        oPictureBox.Refresh()
        oGrphx.Dispose()
        oGrphx = Nothing

    End Sub

    ''' <summary>
    ''' Returns a copy of the original picture.  
    ''' Works with Pictures, Images, Metafiles..
    ''' NOTES: Supported formats: TIF, BMP, GIF, JPG, PNG,WMF
    ''' </summary>
    ''' <param name="PictureToCopy"></param>
    ''' <returns>Image</returns>
    ''' <remarks></remarks>
    Public Shared Function CopyPicture(ByRef PictureToCopy As System.Drawing.Image) As System.Drawing.Image

        ' With Resume Next, any failure leaves the result at Nothing, and Err is cleared before
        ' returning. Callers can only detect failure by getting Nothing back.
        On Error Resume Next
        If PictureToCopy Is Nothing Then
            Return Nothing
        End If
        ' Clone returns Object, so this implicit narrowing to Image compiles only with Option
        ' Strict off.
        CopyPicture = PictureToCopy.Clone
        Err.Clear()
    End Function
    ''' <summary>
    ''' Returns a copy of the original picture.  
    ''' Works with Pictures, Images, Metafiles.
    ''' NOTES: Supported formats: TIF, BMP, GIF, JPG, PNG,WMF
    ''' </summary>
    ''' <param name="PictureToCopy"></param>
    ''' <returns>Image</returns>
    ''' <remarks></remarks>
    Public Shared Function CopyPicture(ByRef PictureToCopy As System.Drawing.Bitmap) As System.Drawing.Bitmap

        On Error Resume Next
        If PictureToCopy Is Nothing Then
            Return Nothing
        End If
        CopyPicture = New System.Drawing.Bitmap(PictureToCopy)
        Err.Clear()
    End Function
    ''' <summary>
    ''' Returns a copy of the original picture.  
    ''' Works with Pictures, Images, Metafiles.
    ''' NOTES: Supported formats: TIF, BMP, GIF, JPG, PNG,WMF
    ''' </summary>
    ''' <param name="PictureToCopy"></param>
    ''' <returns>Image</returns>
    ''' <remarks></remarks>
    Public Shared Function CopyPicture(ByRef PictureToCopy As System.Drawing.Icon) As System.Drawing.Icon

        On Error Resume Next
        If PictureToCopy Is Nothing Then
            Return Nothing
        End If
        ' Asking for the icon's own size makes the copy use the image that matches the source
        ' size.
        CopyPicture = New System.Drawing.Icon(PictureToCopy, PictureToCopy.Size)

        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns a copy of the original picture.  
    ''' Works with Pictures, Images, Metafiles.
    ''' NOTES: Supported formats: TIF, BMP, GIF, JPG, PNG,WMF
    ''' </summary>
    ''' <param name="PictureToCopy"></param>
    ''' <returns>Image</returns>
    ''' <remarks></remarks>
    Public Shared Function CopyPicture(ByRef PictureToCopy As System.Windows.Forms.Cursor) As System.Windows.Forms.Cursor

        On Error Resume Next
        If PictureToCopy Is Nothing Then
            Return Nothing
        End If
        CopyPicture = New System.Windows.Forms.Cursor(PictureToCopy.CopyHandle)
        Err.Clear()
    End Function
    ''' <summary>
    ''' Returns a copy of the original picture.  
    ''' Works with Pictures, Images, Metafiles.
    ''' NOTES: Supported formats: TIF, BMP, GIF, JPG, PNG,WMF
    ''' </summary>
    ''' <param name="PictureToCopy"></param>
    ''' <returns>Image</returns>
    ''' <remarks></remarks>
    Public Shared Function CopyPicture(ByRef PictureToCopy As System.Drawing.Imaging.Metafile) As System.Drawing.Imaging.Metafile

        On Error Resume Next
        If PictureToCopy Is Nothing Then
            Return Nothing
        End If
        ' Clone makes an independent copy, so the source Metafile stays usable.
        CopyPicture = CType(PictureToCopy.Clone, System.Drawing.Imaging.Metafile)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Creates an actual cursor of the original bitmap, this allow you to
    ''' use this cursor in Set objMouse.MouseIcon command.
    ''' 
    ''' NOTE: Only bitmaps <= 32px size.
    ''' </summary>
    ''' <param name="objBitmap"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateCursorFromBitmap(ByRef objBitmap As Bitmap) As Windows.Forms.Cursor

        On Error Resume Next
        If objBitmap Is Nothing Then
            ' A missing bitmap yields the standard arrow rather than Nothing, unlike
            ' CreateIconFromBitmap. A failed conversion still yields Nothing.
            Return System.Windows.Forms.Cursors.Arrow
        End If
        CreateCursorFromBitmap = New System.Windows.Forms.Cursor(objBitmap.GetHicon)
        Err.Clear()
    End Function
    ''' <summary>
    ''' Creates an actual cursor of the original bitmap, this allow you to
    ''' use this cursor in Set objMouse.MouseIcon command, After that, you
    ''' want set TransparentColor if the original bitmap include a
    ''' mask color.
    '''
    ''' NOTES: Only bitmaps <= 32px size.
    ''' </summary>
    ''' <param name="objBitmap"></param>
    ''' <param name="TransparentColor"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateCursorFromBitmap(ByRef objBitmap As Bitmap, ByVal TransparentColor As Drawing.Color) As Windows.Forms.Cursor

        On Error Resume Next
        If objBitmap Is Nothing Then
            Return System.Windows.Forms.Cursors.Arrow
        End If
        ' MakeTransparent runs on a copy so the caller's bitmap keeps its colours. It must come
        ' before GetHicon for the cursor to pick up the transparent pixels.
        Dim TmpBmp As New Bitmap(objBitmap)
        TmpBmp.MakeTransparent(TransparentColor)
        CreateCursorFromBitmap = New System.Windows.Forms.Cursor(TmpBmp.GetHicon)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Creates an actual icon of the original bitmap, this allow you to
    ''' use this icon in Set Me.Icon command.
    ''' 
    ''' Note: Only bitmaps <= 32px size.
    ''' </summary>
    ''' <param name="objBitmap"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateIconFromBitmap(ByRef objBitmap As Bitmap) As Icon

        On Error Resume Next
        If objBitmap Is Nothing Then
            Return Nothing
        End If
        Dim hIcon As IntPtr = objBitmap.GetHicon
        CreateIconFromBitmap = CType(Icon.FromHandle(hIcon).Clone, Icon)
        DestroyIcon(hIcon)
        Err.Clear()
    End Function
    ''' <summary>
    ''' Creates an actual icon of the original bitmap, this allow you to
    ''' use this icon in Set Me.Icon command, After that, you
    ''' want set TransparentColor if the original bitmap include a
    ''' mask color.
    '''
    ''' Note: Only bitmaps <= 32px size.
    ''' </summary>
    ''' <param name="objBitmap"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function CreateIconFromBitmap(ByRef objBitmap As Bitmap, ByVal TransparentColor As Drawing.Color) As Icon

        On Error Resume Next
        If objBitmap Is Nothing Then
            Return Nothing
        End If
        Dim TmpBmp As New Bitmap(objBitmap)
        TmpBmp.MakeTransparent(TransparentColor)

        Dim hIcon As IntPtr = TmpBmp.GetHicon
        CreateIconFromBitmap = CType(Icon.FromHandle(hIcon).Clone, Icon)
        DestroyIcon(hIcon)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns a bitmap copy of the original image.
    ''' </summary>
    ''' <param name="objImage"></param>
    ''' <returns>Bitmap</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateImageFromBitmap(ByRef objImage As Image) As Bitmap

        On Error Resume Next
        If objImage Is Nothing Then
            Return Nothing
        End If
        ' New Bitmap draws the image into a new bitmap of the same size, so a metafile or any
        ' other Image comes back as a raster copy.
        CreateImageFromBitmap = New Bitmap(objImage)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns an image created from the original bitmap handle.
    ''' </summary>
    ''' <param name="objBitamp"></param>
    ''' <returns>Image</returns>
    ''' <remarks></remarks>
    Public Shared Function CreateBitmapFromImage(ByRef objBitamp As Bitmap) As Image

        On Error Resume Next
        If objBitamp Is Nothing Then
            Return Nothing
        End If
        ' The new Image is built from a GDI bitmap handle, so it shares no pixel data with
        ' objBitamp.
        Dim hBmp As IntPtr = objBitamp.GetHbitmap
        CreateBitmapFromImage = Image.FromHbitmap(hBmp)
        DeleteObject(hBmp)
        Err.Clear()
    End Function

    ''' <summary>
    ''' Makes the given color of the original image transparent.
    ''' The transparent bitmap replaces the original image.
    ''' </summary>
    ''' <param name="objImage"></param>
    ''' <returns>Bitmap</returns>
    ''' <remarks></remarks>
    Public Shared Function TransparentBitmap(ByRef objImage As Object, ByVal TransparentColor_R As Integer, ByVal TransparentColor_G As Integer, ByVal TransparentColor_B As Integer) As Bitmap
        ' Color.FromArgb throws for any component outside 0 to 255, and this overload has no error
        ' handler, so that exception reaches the caller. The colour built here is fully opaque.
        Return TransparentBitmap(objImage, Drawing.Color.FromArgb(TransparentColor_R, TransparentColor_G, TransparentColor_B))
    End Function

    Public Shared Function TransparentBitmap(ByRef objImage As Object, ByVal TransparentColor As Integer) As Bitmap
        ' The integer is read as a full ARGB value with alpha in the high byte. For example,
        ' &HFFFF0000 is opaque red, while &HFF0000 is red with alpha 0.
        Return TransparentBitmap(objImage, Drawing.Color.FromArgb(TransparentColor))
    End Function

    Public Shared Function TransparentBitmap(ByRef objImage As Object, ByVal TransparentColor As Drawing.Color) As Bitmap

        On Error Resume Next
        Dim TmpBmp As Bitmap
        If objImage Is Nothing Then
            Exit Function
        End If
        ' Any object that is not an Image fails this conversion, and On Error turns that into a
        ' Nothing result.
        TmpBmp = New Bitmap(CType(objImage, Image))
        TmpBmp.MakeTransparent(TransparentColor)
        ' The caller's variable is switched to the new bitmap only after MakeTransparent has
        ' succeeded. On any earlier error it keeps its old object and the function returns
        ' Nothing. The previous image is not disposed here.
        objImage = TmpBmp
        TransparentBitmap = TmpBmp
        Err.Clear()
    End Function

    ''' <summary>
    ''' Returns the bitmap information
    ''' </summary>
    ''' <param name="objBitmap"></param>
    ''' <param name="Return_Height"></param>
    ''' <param name="Return_Width"></param>
    ''' <param name="Return_HorizontalResolution"></param>
    ''' <param name="Return_VerticalResolution"></param>
    ''' <param name="Return_BitsPerPixel"></param>
    ''' <param name="Return_PixelFormat"></param>
    ''' <param name="Return_ColorPalette"></param>
    ''' <param name="Return_ImageFormat"></param>
    ''' <param name="Return_Size"></param>
    ''' <remarks></remarks>
    Public Shared Sub GetBitmapInfo(ByVal objBitmap As Bitmap, _
                    Optional ByRef Return_Height As Integer = Nothing, _
                    Optional ByRef Return_Width As Integer = Nothing, _
                    Optional ByRef Return_HorizontalResolution As Single = Nothing, _
                    Optional ByRef Return_VerticalResolution As Single = Nothing, _
                    Optional ByRef Return_BitsPerPixel As Int16 = Nothing, _
                    Optional ByRef Return_PixelFormat As PixelFormat = Nothing, _
                    Optional ByRef Return_ColorPalette As ColorPalette = Nothing, _
                    Optional ByRef Return_ImageFormat As ImageFormat = Nothing, _
                    Optional ByRef Return_Size As Double = Nothing)


        On Error Resume Next
        ' With no bitmap, every output keeps whatever value the caller passed in.
        If objBitmap Is Nothing Then
            Exit Sub
        End If


        ' Under Resume Next, a property that throws leaves its own output unchanged, and the rest
        ' are still filled.
        With objBitmap
            Return_Height = .Height
            Return_Width = .Width
            Return_PixelFormat = .PixelFormat
            Return_ColorPalette = .Palette
            ' RawFormat is the file format the bitmap was loaded from. A bitmap built in memory
            ' reports MemoryBmp.
            Return_ImageFormat = .RawFormat
            Return_HorizontalResolution = .HorizontalResolution
            Return_VerticalResolution = .VerticalResolution
        End With


        Select Case objBitmap.PixelFormat
            Case Imaging.PixelFormat.Format4bppIndexed 'Palette 16 colors
                Return_BitsPerPixel = 4
                Return_Size = -1

            Case Imaging.PixelFormat.Format8bppIndexed 'Palette 256 colors
                Return_BitsPerPixel = 8
                Return_Size = -1

            Case Imaging.PixelFormat.Format1bppIndexed 'Palette 2 colors
                Return_BitsPerPixel = 1
                Return_Size = -1

            Case Imaging.PixelFormat.Format16bppArgb1555, _
                    Imaging.PixelFormat.Format16bppRgb555, _
                    Imaging.PixelFormat.Format16bppGrayScale, Imaging.PixelFormat.Format16bppRgb565
                'Format16bppRgb555 -> 15 bit based colors ( red, green, blue )
                'Format16bppRgb565 -> red:5bit , green:6 + 5bit, blue:5bit
                'Format16bppArgb1555 -> red,green,blue 5bit + mask 1bit
                Return_BitsPerPixel = 16
                Return_Size = -1

            Case Imaging.PixelFormat.Format24bppRgb 'truecolor non aligned
                Return_BitsPerPixel = 24
                ' 24-bit rows are padded to a multiple of 4 bytes. Width 10 gives 30 bytes, and
                ' (30 + 3) And Not 3 = 32, so a 10 x 5 bitmap reports 160 bytes. Only this format
                ' computes a size; every other case reports -1.
                Return_Size = ((objBitmap.Width * 3 + 3) And Not 3) * objBitmap.Height

            Case Imaging.PixelFormat.Format32bppArgb, Imaging.PixelFormat.Format32bppPArgb, _
                    Imaging.PixelFormat.Format32bppRgb 'truecolor + optional mask
                Return_BitsPerPixel = 32
                Return_Size = -1

            Case Imaging.PixelFormat.Format48bppRgb 'truecolor
                Return_BitsPerPixel = 48
                Return_Size = -1

            Case Imaging.PixelFormat.Format64bppArgb, Imaging.PixelFormat.Format64bppPArgb 'truecolor 64 bit
                Return_BitsPerPixel = 64
                Return_Size = -1
            Case Else
                Return_BitsPerPixel = -1
                Return_Size = -1
        End Select

        Err.Clear()
    End Sub
    ''' <summary>
    ''' Returns the primary display info 
    ''' </summary>
    ''' <param name="ScreenWidth"></param>
    ''' <param name="ScreenHeight"></param>
    ''' <param name="ScreenTop"></param>
    ''' <param name="ScreenLeft"></param>
    ''' <param name="WorkingAreaWidth"></param>
    ''' <param name="WorkingAreaHeight"></param>
    ''' <param name="WorkingAreaTop"></param>
    ''' <param name="WorkingAreaLeft"></param>
    ''' <remarks></remarks>
    Public Shared Sub GetDisplayInfo(Optional ByRef ScreenWidth As Integer = Nothing, _
                            Optional ByRef ScreenHeight As Integer = Nothing, _
                            Optional ByRef ScreenTop As Integer = Nothing, _
                            Optional ByRef ScreenLeft As Integer = Nothing, _
                            Optional ByRef WorkingAreaWidth As Integer = Nothing, _
                            Optional ByRef WorkingAreaHeight As Integer = Nothing, _
                            Optional ByRef WorkingAreaTop As Integer = Nothing, _
                            Optional ByRef WorkingAreaLeft As Integer = Nothing)
        On Error Resume Next
        With Screen.PrimaryScreen.Bounds
            ScreenTop = .Y
            ScreenLeft = .X
            ' Right - Left is simply the width of the bounds. The primary screen's bounds start at
            ' 0, 0. The working area leaves out the taskbar, so its Top or Left is non-zero when
            ' the taskbar is docked on that side.
            ScreenWidth = .Right - .Left
            ScreenHeight = .Bottom - .Top
        End With

        With Screen.PrimaryScreen.WorkingArea
            WorkingAreaTop = .Y
            WorkingAreaLeft = .X
            WorkingAreaWidth = .Width
            WorkingAreaHeight = .Height
        End With

        Err.Clear()
    End Sub

    ''' <summary>
    ''' Displays the original image to the destination control.
    ''' 
    ''' If the destination control is another form or picture box, this
    ''' bitmap information is only refresed on the first change of 
    ''' window focus or resize.
    ''' 
    ''' Everytime the destination control gets the focus or is resized 
    ''' automatically refresh the assigned bitmap. This function don´t 
    ''' change the previous destination control bitmap data
    ''' </summary>
    ''' <param name="objBitmap"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Overloads Function RenderBitmap(DestinationGraphics As System.Drawing.Graphics, ByVal objBitmap As Bitmap) As Boolean
        Return RenderBitmap(DestinationGraphics, objBitmap, 0, 0, -1, -1, 0, 0, -1, -1)
    End Function

    Public Shared Overloads Function RenderBitmap(DestinationGraphics As System.Drawing.Graphics, ByVal objBitmap As Bitmap, ByVal Dest_X As Integer, ByVal Dest_Y As Integer, _
                                    Optional ByVal Dest_Width As Integer = -1, Optional ByVal Dest_Height As Integer = -1, _
                                     Optional ByVal Srce_X As Integer = 0, Optional ByVal Srce_Y As Integer = 0, _
                                    Optional ByVal Srce_Width As Integer = -1, Optional ByVal Srce_Height As Integer = -1) As Boolean

        On Error GoTo ErrLabel

        Dim objImg As Image = Nothing

        If objBitmap Is Nothing Then
            Exit Function
        End If
        Dim hBmp As IntPtr = objBitmap.GetHbitmap
        objImg = Image.FromHbitmap(hBmp)
        ' Under Mono gdi32 is libgdiplus, which has no DeleteObject; the call then fails and is skipped.
        On Error Resume Next
        DeleteObject(hBmp)
        On Error GoTo ErrLabel

        If objImg Is Nothing Then
            Exit Function
        End If

        ' A value of -1 means the full image is used. For example, with a 100 x 50 bitmap and
        ' Dest_Width 200, Dest_Height 100, the whole source is stretched to twice its size. Any
        ' other sizes scale the source rectangle into the destination rectangle.
        With objImg
            'Render the orignal bitmap to the destination control
            If Dest_Width = -1 Then Dest_Width = .Width
            If Dest_Height = -1 Then Dest_Height = .Height
            If Srce_Width = -1 Then Srce_Width = .Width
            If Srce_Height = -1 Then Srce_Height = .Height

            DestinationGraphics.DrawImage(objImg, New Rectangle(Dest_X, Dest_Y, Dest_Width, Dest_Height), _
                                    New Rectangle(Srce_X, Srce_Y, Srce_Width, Srce_Height), GraphicsUnit.Pixel)

        End With
        objImg.Dispose()

        ' Return True leaves before ErrLabel, so the label only runs after an error. The function
        ' then falls out with its default value of False.
        Return True
ErrLabel:
        Err.Clear()
    End Function
    Public Shared Overloads Function RenderBitmap(DestinationControl As Object, ByVal objBitmap As Bitmap) As Boolean
        Return RenderBitmap(DestinationControl, objBitmap, 0, 0, -1, -1, 0, 0, -1, -1)
    End Function

    Public Shared Overloads Function RenderBitmap(DestinationControl As Object, ByVal objBitmap As Bitmap, ByVal Dest_X As Integer, ByVal Dest_Y As Integer, _
                                    Optional ByVal Dest_Width As Integer = -1, Optional ByVal Dest_Height As Integer = -1, _
                                     Optional ByVal Srce_X As Integer = 0, Optional ByVal Srce_Y As Integer = 0, _
                                    Optional ByVal Srce_Width As Integer = -1, Optional ByVal Srce_Height As Integer = -1) As Boolean

        On Error GoTo ErrLabel
        If DestinationControl Is Nothing Then
            Exit Function
        End If
        If objBitmap Is Nothing Then
            Exit Function
        End If
        ' CreateGraphics is resolved late, so any object that exposes it is accepted. Anything
        ' else jumps to ErrLabel and the function returns False.
        Dim DestinationGraphics As Drawing.Graphics = DestinationControl.CreateGraphics
        Dim hBmp As IntPtr = objBitmap.GetHbitmap
        Dim objImg As Image = Image.FromHbitmap(hBmp)
        ' Under Mono gdi32 is libgdiplus, which has no DeleteObject; the call then fails and is skipped.
        On Error Resume Next
        DeleteObject(hBmp)
        On Error GoTo ErrLabel

        If DestinationGraphics Is Nothing Then
            Exit Function
        End If

        If objImg Is Nothing Then
            Exit Function
        End If

        With objImg
            'Render the orignal bitmap to the destination control
            If Dest_Width = -1 Then Dest_Width = .Width
            If Dest_Height = -1 Then Dest_Height = .Height
            If Srce_Width = -1 Then Srce_Width = .Width
            If Srce_Height = -1 Then Srce_Height = .Height

            DestinationGraphics.DrawImage(objImg, New Rectangle(Dest_X, Dest_Y, Dest_Width, Dest_Height), _
                                    New Rectangle(Srce_X, Srce_Y, Srce_Width, Srce_Height), GraphicsUnit.Pixel)

        End With

        objImg.Dispose()
        DestinationGraphics.Dispose()
        Return True
ErrLabel:
        Err.Clear()
    End Function



    ''' <summary>
    ''' Displays the original image in grayscale mode to the destination 
    ''' control.
    ''' 
    ''' If the destination control is another form or picture box, this
    ''' bitmap information is only refresed on the first change of 
    ''' window focus or resize.
    ''' 
    ''' Everytime the destination control gets the focus or is resized 
    ''' automatically refresh the assigned bitmap. This function don´t 
    ''' change the previous destination control bitmap data
    ''' </summary>
    ''' <param name="objBitmap"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Overloads Function RenderBitmapGrayscale(ByRef DestinationGraphics As Drawing.Graphics, ByRef objBitmap As Bitmap) As Boolean
        Return RenderBitmapGrayscale(DestinationGraphics, objBitmap, 0, 0, -1, -1, 0, 0, -1, -1)
    End Function

    Public Shared Overloads Function RenderBitmapGrayscale(ByRef DestinationGraphics As Drawing.Graphics, ByRef objBitmap As Bitmap, ByVal Dest_X As Integer, ByVal Dest_Y As Integer, _
                                        Optional ByVal Dest_Width As Integer = -1, Optional ByVal Dest_Height As Integer = -1, _
                                         Optional ByVal Srce_X As Integer = 0, Optional ByVal Srce_Y As Integer = 0, _
                                        Optional ByVal Srce_Width As Integer = -1, Optional ByVal Srce_Height As Integer = -1) As Boolean


        'Initialize the color matrix
        Dim attributes As New Imaging.ImageAttributes
        Dim objNewColorMatrix As New Imaging.ColorMatrix
        Dim objNewBitmap As Bitmap

        If DestinationGraphics Is Nothing Then
            ' In a Boolean function, Return Nothing yields False, the same result as Exit Function
            ' below.
            Return Nothing
        End If
        If objBitmap Is Nothing Then
            Exit Function
        End If
        ' Drawing reads from this copy, so the caller may pass a bitmap that is also the target of
        ' DestinationGraphics. GrayForm depends on this to gray its picture in place.
        objNewBitmap = New Bitmap(objBitmap)
        If objNewBitmap Is Nothing Then
            Exit Function
        End If


        'Alter the color matrix
        With objNewColorMatrix
            ' Every output channel becomes the same average of the three inputs, so (90, 60, 30)
            ' draws as (60, 60, 60). Matrix33 keeps its identity value of 1, so alpha is
            ' unchanged, and the offset row stays zero.
            .Matrix00 = 1 / 3
            .Matrix01 = 1 / 3
            .Matrix02 = 1 / 3
            .Matrix10 = 1 / 3
            .Matrix11 = 1 / 3
            .Matrix12 = 1 / 3
            .Matrix20 = 1 / 3
            .Matrix21 = 1 / 3
            .Matrix22 = 1 / 3
        End With
        ' Set the color matrix attribute.
        attributes.SetColorMatrix(objNewColorMatrix)

        With objNewBitmap
            'Render the orignal bitmap to the destination control
            If Dest_Width = -1 Then Dest_Width = .Width
            If Dest_Height = -1 Then Dest_Height = .Height
            If Srce_Width = -1 Then Srce_Width = .Width
            If Srce_Height = -1 Then Srce_Height = .Height


            DestinationGraphics.DrawImage(objNewBitmap, New Rectangle(Dest_X, Dest_Y, Dest_Width, Dest_Height), _
                                    Srce_X, Srce_Y, Srce_Width, Srce_Height, GraphicsUnit.Pixel, _
                                    attributes)

        End With

        attributes.Dispose()
        objNewBitmap.Dispose()
        Return True
    End Function

    Public Shared Overloads Function RenderBitmapGrayscale(ByRef DestinationControl As Object, ByRef objBitmap As Bitmap) As Boolean
        Return RenderBitmapGrayscale(DestinationControl, objBitmap, 0, 0, -1, -1, 0, 0, -1, -1)
    End Function

    Public Shared Overloads Function RenderBitmapGrayscale(ByRef DestinationControl As Object, ByRef objBitmap As Bitmap, ByVal Dest_X As Integer, ByVal Dest_Y As Integer, _
                                           Optional ByVal Dest_Width As Integer = -1, Optional ByVal Dest_Height As Integer = -1, _
                                            Optional ByVal Srce_X As Integer = 0, Optional ByVal Srce_Y As Integer = 0, _
                                           Optional ByVal Srce_Width As Integer = -1, Optional ByVal Srce_Height As Integer = -1) As Boolean


        'Initialize the color matrix
        Dim attributes As New Imaging.ImageAttributes
        Dim objNewColorMatrix As New Imaging.ColorMatrix
        Dim DestinationGraphics As System.Drawing.Graphics
        Dim objNewBitmap As Bitmap

        If DestinationControl Is Nothing Then
            Return Nothing
        End If
        If objBitmap Is Nothing Then
            Exit Function
        End If
        ' CreateGraphics is late bound here too, but this overload has no error handler. An object
        ' without it throws straight to the caller. Drawing made this way goes to the screen and
        ' is lost on the next repaint.
        DestinationGraphics = DestinationControl.CreateGraphics
        objNewBitmap = New Bitmap(objBitmap)
        If DestinationGraphics Is Nothing Then
            Exit Function
        End If
        If objNewBitmap Is Nothing Then
            Exit Function
        End If

        'Alter the color matrix
        With objNewColorMatrix
            .Matrix00 = 1 / 3
            .Matrix01 = 1 / 3
            .Matrix02 = 1 / 3
            .Matrix10 = 1 / 3
            .Matrix11 = 1 / 3
            .Matrix12 = 1 / 3
            .Matrix20 = 1 / 3
            .Matrix21 = 1 / 3
            .Matrix22 = 1 / 3
        End With
        ' Set the color matrix attribute.
        attributes.SetColorMatrix(objNewColorMatrix)

        With objNewBitmap
            'Render the orignal bitmap to the destination control
            If Dest_Width = -1 Then Dest_Width = .Width
            If Dest_Height = -1 Then Dest_Height = .Height
            If Srce_Width = -1 Then Srce_Width = .Width
            If Srce_Height = -1 Then Srce_Height = .Height


            DestinationGraphics.DrawImage(objNewBitmap, New Rectangle(Dest_X, Dest_Y, Dest_Width, Dest_Height), _
                                    Srce_X, Srce_Y, Srce_Width, Srce_Height, GraphicsUnit.Pixel, _
                                    attributes)


        End With

        attributes.Dispose()
        objNewBitmap.Dispose()
        DestinationGraphics.Dispose()
        Return True
    End Function


    ''' <summary>
    ''' Displays the original image as transparent image to the destination 
    ''' control, you only need set the transparent mask color.
    ''' 
    ''' If the destination control is another form or picture box, this
    ''' bitmap information is only refresed on the first change of 
    ''' window focus or resize.
    ''' 
    ''' Everytime the destination control gets the focus or is resized 
    ''' automatically refresh the assigned bitmap. This function don´t 
    ''' change the previous destination control bitmap data
    ''' </summary>
    ''' <param name="objBitmap"></param>
    ''' <returns>Boolean</returns>
    ''' <remarks></remarks>
    Public Shared Overloads Function RenderBitmapTransparent(DestinationGraphics As System.Drawing.Graphics, ByVal objBitmap As Bitmap, ByVal TransparentColor As Drawing.Color) As Boolean
        Return RenderBitmapTransparent(DestinationGraphics, objBitmap, TransparentColor, 0, 0, -1, -1, 0, 0, -1, -1)
    End Function

    Public Shared Overloads Function RenderBitmapTransparent(DestinationGraphics As System.Drawing.Graphics, ByVal objBitmap As Bitmap, ByVal TransparentColor As Drawing.Color, _
                                    ByVal Dest_X As Integer, ByVal Dest_Y As Integer, _
                                    Optional ByVal Dest_Width As Integer = -1, Optional ByVal Dest_Height As Integer = -1, _
                                     Optional ByVal Srce_X As Integer = 0, Optional ByVal Srce_Y As Integer = 0, _
                                    Optional ByVal Srce_Width As Integer = -1, Optional ByVal Srce_Height As Integer = -1) As Boolean

        On Error GoTo ErrLabel

        If objBitmap Is Nothing Then
            Exit Function
        End If
        ' Transparency is applied to a copy, so objBitmap is left untouched.
        Dim objTransparentBitmap As New Bitmap(objBitmap)
        objTransparentBitmap.MakeTransparent(TransparentColor)
        Dim objTransparent As Image = objTransparentBitmap
        If objTransparent Is Nothing Then
            Exit Function
        End If

        With objTransparent
            'Render the transparent bitmap to the destination control
            If Dest_Width = -1 Then Dest_Width = .Width
            If Dest_Height = -1 Then Dest_Height = .Height
            If Srce_Width = -1 Then Srce_Width = .Width
            If Srce_Height = -1 Then Srce_Height = .Height


            DestinationGraphics.DrawImage(objTransparent, New Rectangle(Dest_X, Dest_Y, Dest_Width, Dest_Height), _
                                    New Rectangle(Srce_X, Srce_Y, Srce_Width, Srce_Height), GraphicsUnit.Pixel)

        End With

        objTransparentBitmap.Dispose()
        Return True
ErrLabel:
        Err.Clear()
    End Function
    Public Shared Overloads Function RenderBitmapTransparent(DestinationControl As Object, ByVal objBitmap As Bitmap, ByVal TransparentColor As Drawing.Color) As Boolean
        Return RenderBitmapTransparent(DestinationControl, objBitmap, TransparentColor, 0, 0, -1, -1, 0, 0, -1, -1)
    End Function

    Public Shared Overloads Function RenderBitmapTransparent(DestinationControl As Object, ByVal objBitmap As Bitmap, ByVal TransparentColor As Drawing.Color, _
                                   ByVal Dest_X As Integer, ByVal Dest_Y As Integer, _
                                   Optional ByVal Dest_Width As Integer = -1, Optional ByVal Dest_Height As Integer = -1, _
                                    Optional ByVal Srce_X As Integer = 0, Optional ByVal Srce_Y As Integer = 0, _
                                   Optional ByVal Srce_Width As Integer = -1, Optional ByVal Srce_Height As Integer = -1) As Boolean

        On Error GoTo ErrLabel
        If DestinationControl Is Nothing Then
            Exit Function
        End If
        If objBitmap Is Nothing Then
            Exit Function
        End If
        Dim DestinationGraphics As Drawing.Graphics = DestinationControl.CreateGraphics
        Dim objTransparentBitmap As New Bitmap(objBitmap)
        objTransparentBitmap.MakeTransparent(TransparentColor)
        Dim objTransparent As Image = objTransparentBitmap
        If DestinationGraphics Is Nothing Then
            Exit Function
        End If
        If objTransparent Is Nothing Then
            Exit Function
        End If

        With objTransparent
            'Render the transparent bitmap to the destination control
            If Dest_Width = -1 Then Dest_Width = .Width
            If Dest_Height = -1 Then Dest_Height = .Height
            If Srce_Width = -1 Then Srce_Width = .Width
            If Srce_Height = -1 Then Srce_Height = .Height

            DestinationGraphics.DrawImage(objTransparent, New Rectangle(Dest_X, Dest_Y, Dest_Width, Dest_Height), _
                                    New Rectangle(Srce_X, Srce_Y, Srce_Width, Srce_Height), GraphicsUnit.Pixel)

        End With

        objTransparentBitmap.Dispose()
        DestinationGraphics.Dispose()
        Return True
ErrLabel:
        Err.Clear()
    End Function

    Public Shared Function GetFormImage(ByRef frm As Form) As Bitmap

        Dim g As Drawing.Graphics
        Dim bmp As Bitmap

        Dim ug As Drawing.Graphics = frm.CreateGraphics
        ' Passing the form's Graphics gives the bitmap the screen's resolution. For a minimised
        ' form or an empty client area the size is zero and this constructor throws; there is no
        ' handler here to catch it.
        bmp = New Bitmap(frm.ClientSize.Width, frm.ClientSize.Height, ug)
        g = Drawing.Graphics.FromImage(bmp)
        Dim imgDC As IntPtr = g.GetHdc
        ' While an HDC is held, the Graphics it came from cannot be used for drawing. Both are
        ' released before the bitmap is returned.
        Dim scrDC As IntPtr = ug.GetHdc
        ' Copies the client area as it is currently shown on screen, pixel for pixel from the
        ' top-left corner.
        BitBlt(imgDC, 0, 0, frm.ClientSize.Width, frm.ClientSize.Height, scrDC, 0, 0, SRCCOPY)
        ug.ReleaseHdc(scrDC)
        g.ReleaseHdc(imgDC)
        g.Dispose()
        ug.Dispose()

        Return bmp
    End Function

#End Region

#Region "API Functions"

    ''' <summary>
    ''' Raster operation that copies the source pixels straight to the destination.
    ''' </summary>
    Private Const SRCCOPY As Integer = &HCC0020

    Private Declare Auto Function BitBlt Lib "gdi32.dll" (ByVal hdcDest As IntPtr, _
        ByVal nXDest As Integer, ByVal nYDest As Integer, ByVal nWidth As Int32, _
        ByVal nHeight As Int32, ByVal hdcSrc As IntPtr, ByVal nXSrc As Integer, _
        ByVal nYSrc As Integer, ByVal dwRop As Integer) As Boolean

    Private Declare Function DeleteObject Lib "gdi32.dll" (ByVal hObject As IntPtr) As Boolean

    Private Declare Function DestroyIcon Lib "user32.dll" (ByVal hIcon As IntPtr) As Boolean

#End Region

End Class
