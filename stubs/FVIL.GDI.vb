' Stand-in for the FVIL.GDI display settings, which can't be had here: the classes and values that the
' form's designer sets, as plain properties. CFviImageView reads Magnification and OverlayAscope.
Namespace FVIL.GDI

    Public Enum BackBufferMode
        Software
    End Enum

    Public Enum BkMode
        Opaque
        Transparent
    End Enum

    Public Enum BrushStyle
        Transparent
    End Enum

    Public Enum HatchStyle
        Horizontal
    End Enum

    Public Enum PenStyle
        Solid
    End Enum

    Public Enum FigureStyle
        Cross
    End Enum

    Public Enum ScalingMode
        BoxBottomRight
        Magnification
    End Enum

    Public Enum MaskCursorMode
        Document
    End Enum

    Public Class CFviDisplay
        Public Property BackBufferMode As BackBufferMode
        Public Property BackBufferSize As Size
        Public Property Background As CFviGdiBrush
        Public Property BkColor As Color
        Public Property BkMode As BkMode
        Public Property DisplayChannel As Integer
        Public Property DisplayRect As Rectangle
        Public Property EssentialMaskColor As Color
        Public Property EssentialMaskEnable As Boolean
        Public Property HalftoneMode As Boolean
        Public Property ImageSize As Size
        Public Property Magnification As Double = 1.0
        Public Property MaskAlpha As Byte
        Public Property MaskColor As Color
        Public Property MaskEnable As Boolean
        Public Property OverlayAscope As New CFviDrawAscope
        Public Property OverlayGrid As CFviDrawGrid
        Public Property OverlayPatternModify As CFviDrawPatternModify
        Public Property OverlayPatternRegist As CFviDrawPatternRegist
        Public Property OverlayProcarea As CFviDrawProcarea
        Public Property PixelMode As PixelMode
    End Class

    ''' <summary>What every overlay of the display has.</summary>
    Public Class CFviDrawOverlay
        Public Property Active As Boolean
        Public Property Enable As Boolean
        Public Property Scaling As Boolean
        Public Property ScalingMode As ScalingMode
    End Class

    Public Class CFviDrawAscope
        Inherits CFviDrawOverlay
    End Class

    Public Class CFviDrawGrid
        Inherits CFviDrawOverlay
    End Class

    Public Class CFviDrawProcarea
        Inherits CFviDrawOverlay
    End Class

    Public Class CFviDrawPatternModify
        Inherits CFviDrawOverlay
        Public Property ColorEssential As Color
        Public Property ColorMask As Color
        Public Property MaskBit As Data.Pattern.MaskBit
        Public Property MaskCursorMode As MaskCursorMode
        Public Property MaskCursorSize As Size
    End Class

    Public Class CFviDrawPatternRegist
        Inherits CFviDrawOverlay
        Public Property CenterMark As CFviGdiPoint
        Public Property RegistRect As CFviGdiRectangle
    End Class

    Public Class CFviGdiBrush
        Public Property Color As Color
        Public Property Hatch As HatchStyle
        Public Property Style As BrushStyle
    End Class

    Public Class CFviGdiPen
        Public Property Color As Color
        Public Property Style As PenStyle
        Public Property Width As UInteger
    End Class

    ''' <summary>What every figure has.</summary>
    Public Class CFviGdiFigure
        Public Property BkColor As Color
        Public Property BkMode As BkMode
        Public Property Brush As CFviGdiBrush
        Public Property Enable As Boolean
        Public Property Pen As CFviGdiPen
        Public Property [Select] As Boolean
    End Class

    Public Class CFviGdiPoint
        Inherits CFviGdiFigure
        Public Property Size As Size
        Public Property Style As FigureStyle
        Public Property X As Double
        Public Property Y As Double
    End Class

    Public Class CFviGdiRectangle
        Inherits CFviGdiFigure
        Public Property Left As Double
        Public Property Top As Double
        Public Property Right As Double
        Public Property Bottom As Double
        Public Property FillAlpha As Byte
        Public Property FillColor As Color
        Public Property FillEnable As Boolean
        Public Property RoundSize As Size
    End Class
End Namespace
