' Stand-in for the FVIL.Video camera interface, which can't be had here: a camera that hands out the
' image files its ini file lists, one per grab in turn. The ini, a plain format of the stand-in's own
' (README.md), has key=value lines: DeviceType (a DeviceType name), Trigger (0 normal, 1 internal,
' 2 external), ExposureTime (us), and an Image line for each image file, relative to the ini's folder.
' The camera's format is the size of the first image, in 8-bit grey.
Imports fvalgcli

Namespace FVIL.Video

    Public Enum DeviceType
        FvbtTsb1622
        FvbtWinVideo
        FvbtGigeVEvt
        FvbtGigeV
        FvbtGigeVStm
        FvbtUsb3Vision
        FvbtImageNetV
        FvbtImageNc
    End Enum

    Public NotInheritable Class [Function]
        ''' <summary>Opens the camera that the ini file describes.</summary>
        Public Shared Function CreateInstance(iniPath As String) As CFviVideo
            _SetUp.Check("CreateInstance")
            Try
                Dim pairs = IO.File.ReadAllLines(iniPath).Select(Function(line) line.Split({"="c}, 2)).Where(Function(p) p.Length = 2).ToList()
                Dim values = Function(key As String) pairs.Where(Function(p) p(0).Trim() = key).Select(Function(p) p(1).Trim()).ToArray()
                Dim type = DirectCast([Enum].Parse(GetType(DeviceType), values("DeviceType").Single()), DeviceType)
                Dim video = If(type = DeviceType.FvbtImageNetV, New CFviVideoFHC3312, If(type = DeviceType.FvbtImageNc, New CFviVideoFHC3313, New CFviVideo))
                video.DeviceType = type
                video.Trigger = UInteger.Parse(values("Trigger").Single())
                video.ExposureTime = UInteger.Parse(values("ExposureTime").Single())
                Dim folder = IO.Path.GetDirectoryName(IO.Path.GetFullPath(iniPath))
                video.m_files = values("Image").Select(Function(f) IO.Path.Combine(folder, f)).ToArray()
                Dim first As New Data.CFviImage
                FVIL.File.Function.LoadImageFile(video.m_files(0), first, PixelMode.Gray8)
                video.m_width = first.HorzSize : video.m_height = first.VertSize
                Return video
            Catch ex As Exception
                Throw New CFviException(CFviException.DeviceError, "CreateInstance")
            End Try
        End Function
    End Class

    Public Class CFviVideo
        Friend m_files As String(), m_next, m_width, m_height As Integer, m_open As Boolean = True
        Private m_errorCode As Integer

        Public Property DeviceType As DeviceType
        Public Property Trigger As UInteger
        Public Property ExposureTime As UInteger

        ''' <summary>The code of the last error.</summary>
        Public ReadOnly Property ErrorCode As Integer
            Get
                Return m_errorCode
            End Get
        End Property

        Public Sub Close()
            m_open = False
        End Sub

        ''' <summary>Gives the image the camera's format.</summary>
        Public Sub ChangeImageSize(image As Data.CFviImage)
            If Not m_open Then Fail(CFviException.DeviceError, "ChangeImageSize")
            image.SetSize(m_width, m_height, f_imgtype.F_IMG_UC8, 1)
        End Sub

        Public Sub GrabImageSync(image As Data.CFviImage)
            Grab(image, 1, "GrabImageSync")
        End Sub

        ''' <summary>Skips count - 1 images and fills image with the next one.</summary>
        Friend Sub Grab(image As Data.CFviImage, count As Integer, func As String)
            If Not m_open OrElse image Is Nothing OrElse count < 1 Then Fail(CFviException.DeviceError, func)
            Dim path = m_files((m_next + count - 1) Mod m_files.Length)
            m_next = (m_next + count) Mod m_files.Length
            Try
                FVIL.File.Function.LoadImageFile(path, image, PixelMode.Gray8)
            Catch ex As CFviException
                Fail(ex.ErrorCode, func)
            End Try
        End Sub

        Private Sub Fail(code As Integer, func As String)
            m_errorCode = code
            Throw New CFviException(code, func)
        End Sub
    End Class

    ''' <summary>Grabs into the image locked with MemoryLock.</summary>
    Public Class CFviContinuousGrab
        Private ReadOnly m_video As CFviVideo
        Private m_image As Data.CFviImage

        Friend Sub New(video As CFviVideo)
            m_video = video
        End Sub

        Public Sub MemoryLock(image As Data.CFviImage)
            m_image = image
        End Sub

        ''' <summary>Fills the locked image with the count-th next image.</summary>
        Public Sub GrabSync(count As Integer)
            m_video.Grab(m_image, count, "GrabSync")
        End Sub
    End Class

    Public Class CFviContinuousGrabFHC3312
        Inherits CFviContinuousGrab
        Friend Sub New(video As CFviVideo)
            MyBase.New(video)
        End Sub
    End Class

    Public Class CFviContinuousGrabFHC3313
        Inherits CFviContinuousGrab
        Friend Sub New(video As CFviVideo)
            MyBase.New(video)
        End Sub
    End Class

    Public Class CFviVideoFHC3312
        Inherits CFviVideo
        Public ReadOnly Property ContinuousGrab As New CFviContinuousGrabFHC3312(Me)
    End Class

    Public Class CFviVideoFHC3313
        Inherits CFviVideo
        Public ReadOnly Property ContinuousGrab As New CFviContinuousGrabFHC3313(Me)
    End Class
End Namespace
