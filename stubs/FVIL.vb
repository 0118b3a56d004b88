' Stand-in for the FVIL image library, which can't be had here: set-up and licence, images and image
' files, the timer, and a plain image view in place of the library's renderer. Images hold their
' pixels in a fvalgcli image object, so GetFIE hands the same pixels to the fvalgcli functions.
Imports System.Drawing.Imaging
Imports fvalgcli

Namespace FVIL

    Public Enum PixelMode
        Gray8 = 1
    End Enum

    Public NotInheritable Class _SetUp
        Private Shared s_initialized As Boolean

        Public Shared Sub InitVisionLibrary()
            s_initialized = True
        End Sub

        ''' <summary>Whether a licence for the library is installed. The stand-in answers as a licence server does here: never.</summary>
        Public Shared Function IsLicenseInstalled() As Boolean
            Return False
        End Function

        Friend Shared Sub Check(func As String)
            If Not s_initialized Then Throw New CFviException(CFviException.NotInitialized, func)
        End Sub
    End Class

    Public Class CFviException
        Inherits Exception
        Friend Const NotInitialized = 1, DeviceError = 5, FileError = 8, UnsupportedImage = 12, UnsupportedFormat = 21

        Public ReadOnly Property ErrorCode As Integer
        Public ReadOnly Property [Function] As String

        Public Sub New(errorCode As Integer, func As String)
            MyBase.New(String.Format("{0}: error {1}", func, errorCode))
            Me.ErrorCode = errorCode : [Function] = func
        End Sub
    End Class

    Public Class CFviTimeCounter
        Private ReadOnly m_watch As New Stopwatch

        Public Sub Start()
            m_watch.Restart()
        End Sub

        ''' <summary>The milliseconds since Start.</summary>
        Public Function [Stop]() As Double
            m_watch.Stop()
            Return m_watch.Elapsed.TotalMilliseconds
        End Function
    End Class
End Namespace

Namespace FVIL.Data
    Public Class CFviImage
        Private ReadOnly m_fie As New FHANDLE With {.Obj = New FImage(f_imgtype.F_IMG_UC8, 1, 0, 0)}

        Friend ReadOnly Property Pixels As FImage
            Get
                Return DirectCast(m_fie.Obj, FImage)
            End Get
        End Property

        Public ReadOnly Property HorzSize As Integer
            Get
                Return Pixels.Width
            End Get
        End Property

        Public ReadOnly Property VertSize As Integer
            Get
                Return Pixels.Height
            End Get
        End Property

        Public ReadOnly Property ImageType As f_imgtype
            Get
                Return Pixels.Type
            End Get
        End Property

        Public ReadOnly Property Channel As Integer
            Get
                Return Pixels.Channels
            End Get
        End Property

        Public Sub SetSize(width As Integer, height As Integer, type As f_imgtype, channel As Integer)
            m_fie.Obj = New FImage(type, channel, width, height)
        End Sub

        Public Function GetFIE() As FHANDLE
            Return m_fie
        End Function
    End Class
End Namespace

Namespace FVIL.Data.Pattern
    Public Enum MaskBit
        MSB
    End Enum
End Namespace

Namespace FVIL.File
    Public NotInheritable Class [Function]
        ''' <summary>Reads bmp, png, jpeg or tiff into an 8-bit grey image.</summary>
        Public Shared Sub LoadImageFile(path As String, image As Data.CFviImage, mode As PixelMode)
            _SetUp.Check("LoadImageFile")
            Try
                Using stream As New IO.FileStream(path, IO.FileMode.Open, IO.FileAccess.Read), bmp As New Bitmap(stream)
                    Dim data = bmp.LockBits(New Rectangle(0, 0, bmp.Width, bmp.Height), ImageLockMode.ReadOnly, PixelFormat.Format32bppArgb)
                    Dim argb(data.Stride * bmp.Height - 1) As Byte
                    Runtime.InteropServices.Marshal.Copy(data.Scan0, argb, 0, argb.Length)
                    bmp.UnlockBits(data)
                    image.SetSize(bmp.Width, bmp.Height, f_imgtype.F_IMG_UC8, 1)
                    For y = 0 To bmp.Height - 1
                        For x = 0 To bmp.Width - 1
                            Dim i = y * data.Stride + 4 * x
                            image.Pixels.Bytes(y * bmp.Width + x) = CByte((299 * argb(i + 2) + 587 * argb(i + 1) + 114 * argb(i) + 500) \ 1000)
                        Next
                    Next
                End Using
            Catch ex As Exception When Not TypeOf ex Is CFviException
                Throw New CFviException(CFviException.FileError, "LoadImageFile")
            End Try
        End Sub

        ''' <summary>Writes an 8-bit grey image as bmp, png, jpeg or tiff, by the file's extension.</summary>
        Public Shared Sub SaveImageFile(path As String, image As Data.CFviImage)
            _SetUp.Check("SaveImageFile")
            Dim format As ImageFormat
            Select Case IO.Path.GetExtension(path).ToLowerInvariant()
                Case ".bmp", ".dib" : format = ImageFormat.Bmp
                Case ".png" : format = ImageFormat.Png
                Case ".jpg", ".jpeg" : format = ImageFormat.Jpeg
                Case ".tif", ".tiff" : format = ImageFormat.Tiff
                Case Else : Throw New CFviException(CFviException.UnsupportedFormat, "SaveImageFile")
            End Select
            If Not Forms.CFviImageView.Drawable(image) Then
                Throw New CFviException(CFviException.UnsupportedImage, "SaveImageFile")
            End If
            Try
                Using bmp = Forms.CFviImageView.ToBitmap(image), stream As New IO.FileStream(path, IO.FileMode.Create)
                    bmp.Save(stream, format)
                End Using
            Catch ex As Exception
                Throw New CFviException(CFviException.FileError, "SaveImageFile")
            End Try
        End Sub
    End Class
End Namespace

Namespace FVIL.Forms
    Public Enum FocusMode
        KeepMagnification
    End Enum

    ''' <summary>
    ''' Draws Image at Display.Magnification, with scroll bars when it is larger than the view, and
    ''' with Display.OverlayAscope.Enable the grey-level profile of the image's middle row over it.
    ''' </summary>
    Public Class CFviImageView
        Inherits ScrollableControl

        Private m_image As Data.CFviImage
        Public Property Display As New GDI.CFviDisplay
        Public Property EnableMouseGrip As Boolean
        Public Property FocusMode As FocusMode

        Public Sub New()
            DoubleBuffered = True
            ResizeRedraw = True
            BackColor = Color.Gray
        End Sub

        Public Property EnableScrollBar As Boolean
            Get
                Return AutoScroll
            End Get
            Set(value As Boolean)
                AutoScroll = value
            End Set
        End Property

        Public Property Image As Data.CFviImage
            Get
                Return m_image
            End Get
            Set(value As Data.CFviImage)
                m_image = value
                Refresh()
            End Set
        End Property

        ''' <summary>Sets the magnification at which the whole image fits the view.</summary>
        Public Sub FitImageSize()
            If Not Drawable(m_image) Then Return
            Display.Magnification = Math.Min(ClientSize.Width / m_image.HorzSize, ClientSize.Height / m_image.VertSize)
        End Sub

        Public Overrides Sub Refresh()
            AutoScrollMinSize = If(Not Drawable(m_image), Size.Empty, New Size(CInt(m_image.HorzSize * Display.Magnification), CInt(m_image.VertSize * Display.Magnification)))
            MyBase.Refresh()
        End Sub

        Protected Overrides Sub OnPaint(e As PaintEventArgs)
            MyBase.OnPaint(e)
            If Not Drawable(m_image) Then Return
            Dim mag = CSng(Display.Magnification), w = m_image.HorzSize, h = m_image.VertSize
            e.Graphics.TranslateTransform(AutoScrollPosition.X, AutoScrollPosition.Y)
            e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.NearestNeighbor
            e.Graphics.PixelOffsetMode = Drawing2D.PixelOffsetMode.Half
            Using bmp = ToBitmap(m_image)
                e.Graphics.DrawImage(bmp, 0, 0, w * mag, h * mag)
            End Using
            If Display.OverlayAscope.Enable Then
                Dim row = h \ 2, profile(w - 1) As PointF
                For x = 0 To w - 1
                    profile(x) = New PointF((x + 0.5F) * mag, (h - m_image.Pixels.Bytes((row * w + x) * m_image.Channel) * h / 255.0F) * mag)
                Next
                e.Graphics.DrawLine(Pens.Yellow, 0, (row + 0.5F) * mag, w * mag, (row + 0.5F) * mag)
                If w > 1 Then e.Graphics.DrawLines(Pens.Lime, profile)
            End If
        End Sub

        ''' <summary>Whether there is a non-empty 8-bit image to draw or write.</summary>
        Friend Shared Function Drawable(image As Data.CFviImage) As Boolean
            Return image IsNot Nothing AndAlso image.HorzSize > 0 AndAlso image.VertSize > 0 AndAlso image.ImageType = f_imgtype.F_IMG_UC8
        End Function

        ''' <summary>The image's first channel as a 24-bit grey bitmap.</summary>
        Friend Shared Function ToBitmap(image As Data.CFviImage) As Bitmap
            Dim w = image.HorzSize, h = image.VertSize, bmp As New Bitmap(w, h, PixelFormat.Format24bppRgb)
            Dim data = bmp.LockBits(New Rectangle(0, 0, w, h), ImageLockMode.WriteOnly, PixelFormat.Format24bppRgb)
            Dim rgb(data.Stride * h - 1) As Byte
            For y = 0 To h - 1
                For x = 0 To w - 1
                    Dim v = image.Pixels.Bytes((y * w + x) * image.Channel)
                    rgb(y * data.Stride + 3 * x) = v : rgb(y * data.Stride + 3 * x + 1) = v : rgb(y * data.Stride + 3 * x + 2) = v
                Next
            Next
            Runtime.InteropServices.Marshal.Copy(rgb, 0, data.Scan0, rgb.Length)
            bmp.UnlockBits(data)
            Return bmp
        End Function
    End Class
End Namespace
