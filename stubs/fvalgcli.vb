' Stand-in for the fvalgcli image library, which can't be had here: its image objects and the
' circle-grid camera calibration that the form calls (Zhang's homography method with the principal
' point at the image centre and radial distortion k1, k2), written for this program.
Namespace fvalgcli

    Public Enum f_err
        F_ERR_OK = 0
        F_ERR_NOT_SETUP
        F_ERR_INVALID_PARAM
        F_ERR_INVALID_OBJECT
        F_ERR_CALIB_CIRCLE_GRID_NOT_FOUND
        F_ERR_CALIB_NO_DATA
        F_ERR_CALIB_SHEETS_NOT_TILTED
    End Enum

    Public Enum f_sampling_mode
        F_SAMPLING_MODE_NEAREST
        F_SAMPLING_MODE_BILINEAR
        F_SAMPLING_MODE_BICUBIC
    End Enum

    Public Enum f_calib_model_type
        F_CALIB_MODEL_CIRCLE
    End Enum

    Public Enum f_imgtype
        F_IMG_UC8
        F_IMG_CLASSIC_AOS
    End Enum

    Public Structure DPNT_T
        Public x As Double
        Public y As Double
    End Structure

    ''' <summary>Focal lengths and principal point in pixels; radial distortion of normalised coordinates.</summary>
    Public Structure F_CAMERA_PARAM
        Public fx, fy, cx, cy, k1, k2 As Double
    End Structure

    ''' <summary>A handle to a library object. A new handle is empty, and Nothing stands for empty.</summary>
    Public Class FHANDLE
        Friend Obj As Object

        Public Shared Operator =(a As FHANDLE, b As FHANDLE) As Boolean
            Return Target(a) Is Target(b)
        End Operator

        Public Shared Operator <>(a As FHANDLE, b As FHANDLE) As Boolean
            Return Not a = b
        End Operator

        Friend Shared Function Target(h As FHANDLE) As Object
            Return If(h Is Nothing, Nothing, h.Obj)
        End Function
    End Class

    ''' <summary>An image: Width x Height pixels of Channels values, bytes for F_IMG_UC8, doubles for F_IMG_CLASSIC_AOS.</summary>
    Friend Class FImage
        Public ReadOnly Type As f_imgtype, Channels, Width, Height As Integer
        Public ReadOnly Bytes As Byte(), Values As Double()

        Public Sub New(type As f_imgtype, channels As Integer, width As Integer, height As Integer)
            Me.Type = type : Me.Channels = channels : Me.Width = width : Me.Height = height
            If type = f_imgtype.F_IMG_UC8 Then Bytes = New Byte(channels * width * height - 1) {} Else Values = New Double(channels * width * height - 1) {}
        End Sub
    End Class

    ''' <summary>A calibration set: an N x N grid of circles at pitch Length, and the circle centres found on each sheet, row by row.</summary>
    Friend Class FCalib
        Public N As Integer, Length As Double, Offset As DPNT_T, Width, Height As Integer
        Public ReadOnly Sheets As New List(Of DPNT_T())
    End Class

    Public Module api
        Private s_setup As Boolean

        Public Sub fnFIE_setup()
            s_setup = True
        End Sub

        Public Sub fnFIE_teardown()
            s_setup = False
        End Sub

        Friend ReadOnly Property IsSetUp As Boolean
            Get
                Return s_setup
            End Get
        End Property

        Public Function fnFIE_free_object(h As FHANDLE) As Integer
            If FHANDLE.Target(h) Is Nothing Then Return f_err.F_ERR_INVALID_OBJECT
            h.Obj = Nothing
            Return f_err.F_ERR_OK
        End Function

        Public Function fnFIE_img_root_alloc(type As f_imgtype, channels As Integer, width As Integer, height As Integer) As FHANDLE
            If Not s_setup OrElse channels < 1 OrElse width < 0 OrElse height < 0 Then Return New FHANDLE
            Return New FHANDLE With {.Obj = New FImage(type, channels, width, height)}
        End Function

        Public Function fnFIE_calib_open2(model As Integer, count As Integer, length As Double, offset As DPNT_T, ByRef err As Integer) As FHANDLE
            If Not s_setup Then
                err = f_err.F_ERR_NOT_SETUP
            ElseIf model <> f_calib_model_type.F_CALIB_MODEL_CIRCLE OrElse count < 2 OrElse Not length > 0 Then
                err = f_err.F_ERR_INVALID_PARAM
            Else
                err = f_err.F_ERR_OK
                Return New FHANDLE With {.Obj = New FCalib With {.N = count, .Length = length, .Offset = offset}}
            End If
            Return New FHANDLE
        End Function

        Public Function fnFIE_calib_add_data2(hcalib As FHANDLE, img As FHANDLE) As Integer
            Dim calib = TryCast(FHANDLE.Target(hcalib), FCalib), image = TryCast(FHANDLE.Target(img), FImage)
            If calib Is Nothing OrElse image Is Nothing OrElse image.Type <> f_imgtype.F_IMG_UC8 Then Return f_err.F_ERR_INVALID_OBJECT
            Dim points = FindGrid(image, calib.N)
            If points Is Nothing Then Return f_err.F_ERR_CALIB_CIRCLE_GRID_NOT_FOUND
            calib.Sheets.Add(points)
            calib.Width = image.Width : calib.Height = image.Height
            Return f_err.F_ERR_OK
        End Function

        ''' <summary>
        ''' The principal point is the image centre. k1 and k2 are fitted first, by Levenberg-Marquardt
        ''' at a nominal focal length: each sheet's homography, fitted to its centres undistorted, must
        ''' give the found centres back once distorted. The focal lengths then follow from the
        ''' homographies of the undistorted centres, whose first two columns are orthogonal and of
        ''' equal length (Zhang, zero skew), and k1, k2 are rescaled to them.
        ''' </summary>
        Public Function fnFIE_calib_calc_intrinsic_parameters(hcalib As FHANDLE, ByRef cam As F_CAMERA_PARAM) As Integer
            Dim calib = TryCast(FHANDLE.Target(hcalib), FCalib)
            If calib Is Nothing Then Return f_err.F_ERR_INVALID_OBJECT
            If calib.Sheets.Count = 0 Then Return f_err.F_ERR_CALIB_NO_DATA
            Dim f0 As Double = calib.Width, model(calib.N * calib.N - 1) As DPNT_T
            For k = 0 To model.Length - 1
                model(k).x = calib.Offset.x + (k Mod calib.N) * calib.Length
                model(k).y = calib.Offset.y + (k \ calib.N) * calib.Length
            Next
            Dim c As New F_CAMERA_PARAM With {.cx = (calib.Width - 1) / 2, .cy = (calib.Height - 1) / 2, .fx = f0, .fy = f0}
            Dim r = Residuals(calib, model, c), cost = r.Sum(Function(v) v * v), mu = 0.001
            For iteration = 1 To 100
                Dim jac(1)() As Double
                For p = 0 To 1
                    Dim moved = c
                    If p = 0 Then moved.k1 += 0.000001 Else moved.k2 += 0.000001
                    jac(p) = Residuals(calib, model, moved).Select(Function(v, i) (v - r(i)) / 0.000001).ToArray()
                Next
                Dim a(1, 1), b(1) As Double
                For i = 0 To r.Length - 1
                    AddRow(a, b, {jac(0)(i), jac(1)(i)}, -r(i))
                Next
                a(0, 0) *= 1 + mu : a(1, 1) *= 1 + mu
                Dim stepK = Solve(a, b)
                If stepK Is Nothing OrElse Math.Abs(stepK(0)) + Math.Abs(stepK(1)) < 0.000000001 Then Exit For
                Dim tried = c
                tried.k1 += stepK(0) : tried.k2 += stepK(1)
                Dim rt = Residuals(calib, model, tried), ct = rt.Sum(Function(v) v * v)
                If ct < cost Then c = tried : r = rt : cost = ct : mu /= 10 Else mu *= 10
            Next

            Dim hs As New List(Of Double(,)), fa(1, 1), fb(1) As Double
            Residuals(calib, model, c, hs)
            For Each h In hs
                Dim norm = Math.Sqrt(h.Cast(Of Double).Sum(Function(v) v * v))
                Dim a0 = h(0, 0) / norm, a1 = h(1, 0) / norm, a2 = h(2, 0) / norm
                Dim b0 = h(0, 1) / norm, b1 = h(1, 1) / norm, b2 = h(2, 1) / norm
                AddRow(fa, fb, {a0 * b0, a1 * b1}, -a2 * b2)
                AddRow(fa, fb, {a0 * a0 - b0 * b0, a1 * a1 - b1 * b1}, b2 * b2 - a2 * a2)
            Next
            Dim inv = Solve(fa, fb)
            If inv Is Nothing OrElse Not (inv(0) > 0 AndAlso inv(1) > 0) Then Return f_err.F_ERR_CALIB_SHEETS_NOT_TILTED
            c.fx = 1 / Math.Sqrt(inv(0)) : c.fy = 1 / Math.Sqrt(inv(1))
            Dim ratio = c.fx * c.fy / (f0 * f0)
            c.k1 *= ratio : c.k2 *= ratio * ratio
            cam = c
            Return f_err.F_ERR_OK
        End Function

        ''' <summary>
        ''' The found centres less the model's, taken through each sheet's homography (fitted to the
        ''' centres undistorted with c) and distorted with c: what c leaves unexplained.
        ''' </summary>
        Private Function Residuals(calib As FCalib, model As DPNT_T(), c As F_CAMERA_PARAM, Optional hs As List(Of Double(,)) = Nothing) As Double()
            Dim r As New List(Of Double)
            For Each sheet In calib.Sheets
                Dim h = Homography(model, sheet.Select(Function(p) Undistort(c, p)).ToArray())
                hs?.Add(h)
                For k = 0 To model.Length - 1
                    Dim q = Distort(c, Project(h, model(k)))
                    r.Add(q.x - sheet(k).x) : r.Add(q.y - sheet(k).y)
                Next
            Next
            Return r.ToArray()
        End Function

        ''' <summary>
        ''' Mode 1: the scale and offset at which the whole corrected image, centred, fits into
        ''' width x height. Output pixel (X, Y) shows the undistorted pixel offset + (X, Y) / scale.
        ''' </summary>
        Public Function fnFIE_calib_undistort_fit_rect(cam As F_CAMERA_PARAM, width As Integer, height As Integer, mode As Integer, ByRef scale As Double, ByRef offset As DPNT_T, ByRef fitWidth As Integer, ByRef fitHeight As Integer) As Integer
            If mode <> 1 OrElse width < 2 OrElse height < 2 OrElse Not (cam.fx > 0 AndAlso cam.fy > 0) Then Return f_err.F_ERR_INVALID_PARAM
            Dim minX = Double.MaxValue, minY = Double.MaxValue, maxX = Double.MinValue, maxY = Double.MinValue
            For i = 0 To 2 * (width + height) - 1
                Dim edge As New DPNT_T With {.x = If(i < width, i, If(i < 2 * width, i - width, If(i < 2 * width + height, 0, width - 1))),
                                             .y = If(i < width, 0, If(i < 2 * width, height - 1, (i - 2 * width) Mod height))}
                Dim p = Undistort(cam, edge)
                minX = Math.Min(minX, p.x) : maxX = Math.Max(maxX, p.x) : minY = Math.Min(minY, p.y) : maxY = Math.Max(maxY, p.y)
            Next
            scale = Math.Min((width - 1) / (maxX - minX), (height - 1) / (maxY - minY))
            offset.x = cam.cx + (minX + maxX) / 2 - (width - 1) / 2 / scale
            offset.y = cam.cy + (minY + maxY) / 2 - (height - 1) / 2 / scale
            fitWidth = CInt(Math.Round((maxX - minX) * scale)) + 1
            fitHeight = CInt(Math.Round((maxY - minY) * scale)) + 1
            Return f_err.F_ERR_OK
        End Function

        ''' <summary>Fills the two-channel map with the distorted source position that each output pixel shows.</summary>
        Public Function fnFIE_calib_undistort_image_map_scale(cam As F_CAMERA_PARAM, offset As DPNT_T, scale As Double, map As FHANDLE) As Integer
            Dim m = TryCast(FHANDLE.Target(map), FImage)
            If m Is Nothing OrElse m.Type <> f_imgtype.F_IMG_CLASSIC_AOS OrElse m.Channels <> 2 Then Return f_err.F_ERR_INVALID_OBJECT
            If Not (scale > 0 AndAlso cam.fx > 0 AndAlso cam.fy > 0) Then Return f_err.F_ERR_INVALID_PARAM
            For y = 0 To m.Height - 1
                For x = 0 To m.Width - 1
                    Dim p = Distort(cam, New DPNT_T With {.x = offset.x + x / scale - cam.cx, .y = offset.y + y / scale - cam.cy})
                    m.Values(2 * (y * m.Width + x)) = p.x
                    m.Values(2 * (y * m.Width + x) + 1) = p.y
                Next
            Next
            Return f_err.F_ERR_OK
        End Function

        ''' <summary>dst(x, y) is src sampled at map(x, y), 0 outside src. The caller passes flag False and no selection list.</summary>
        Public Function fnFIE_geotrans_warpping(src As FHANDLE, map As FHANDLE, dst As FHANDLE, ByRef sel As FHANDLE, flag As Boolean, mode As f_sampling_mode) As Integer
            Dim s = TryCast(FHANDLE.Target(src), FImage), m = TryCast(FHANDLE.Target(map), FImage), d = TryCast(FHANDLE.Target(dst), FImage)
            If s Is Nothing OrElse m Is Nothing OrElse d Is Nothing OrElse s.Type <> f_imgtype.F_IMG_UC8 OrElse d.Type <> f_imgtype.F_IMG_UC8 OrElse
               s.Channels <> d.Channels OrElse m.Channels <> 2 OrElse m.Width <> d.Width OrElse m.Height <> d.Height Then Return f_err.F_ERR_INVALID_OBJECT
            For i = 0 To d.Width * d.Height - 1
                Dim x = m.Values(2 * i), y = m.Values(2 * i + 1)
                For ch = 0 To d.Channels - 1
                    d.Bytes(i * d.Channels + ch) = CByte(Math.Max(0, Math.Min(255, Math.Round(Sample(s, ch, x, y, mode)))))
                Next
            Next
            Return f_err.F_ERR_OK
        End Function

        Private Function Sample(s As FImage, ch As Integer, x As Double, y As Double, mode As f_sampling_mode) As Double
            If Not (x > -0.5 AndAlso y > -0.5 AndAlso x < s.Width - 0.5 AndAlso y < s.Height - 0.5) Then Return 0
            If mode = f_sampling_mode.F_SAMPLING_MODE_NEAREST Then Return s.Bytes((CInt(Math.Round(y)) * s.Width + CInt(Math.Round(x))) * s.Channels + ch)
            Dim x0 = CInt(Math.Floor(x)), y0 = CInt(Math.Floor(y)), sum = 0.0
            For j = y0 - 1 To y0 + 2
                Dim wy = Kernel(y - j, mode)
                If wy = 0 Then Continue For
                For i = x0 - 1 To x0 + 2
                    Dim w = wy * Kernel(x - i, mode)
                    If w <> 0 Then sum += w * s.Bytes((Math.Max(0, Math.Min(s.Height - 1, j)) * s.Width + Math.Max(0, Math.Min(s.Width - 1, i))) * s.Channels + ch)
                Next
            Next
            Return sum
        End Function

        ''' <summary>The weight of a tap at distance d: linear, or cubic convolution with a = -1.</summary>
        Private Function Kernel(d As Double, mode As f_sampling_mode) As Double
            d = Math.Abs(d)
            If mode = f_sampling_mode.F_SAMPLING_MODE_BILINEAR Then Return Math.Max(0, 1 - d)
            If d < 1 Then Return (d - 2) * d * d + 1
            If d < 2 Then Return ((-d + 5) * d - 8) * d + 4
            Return 0
        End Function

        ''' <summary>The undistorted position of a distorted pixel, relative to the principal point.</summary>
        Private Function Undistort(c As F_CAMERA_PARAM, p As DPNT_T) As DPNT_T
            Dim dx = (p.x - c.cx) / c.fx, dy = (p.y - c.cy) / c.fy, x = dx, y = dy
            For i = 1 To 20
                Dim r2 = x * x + y * y, d = 1 + c.k1 * r2 + c.k2 * r2 * r2
                x = dx / d : y = dy / d
            Next
            Return New DPNT_T With {.x = x * c.fx, .y = y * c.fy}
        End Function

        ''' <summary>The distorted pixel of an undistorted position relative to the principal point.</summary>
        Private Function Distort(c As F_CAMERA_PARAM, p As DPNT_T) As DPNT_T
            Dim x = p.x / c.fx, y = p.y / c.fy, r2 = x * x + y * y, d = 1 + c.k1 * r2 + c.k2 * r2 * r2
            Return New DPNT_T With {.x = c.cx + c.fx * x * d, .y = c.cy + c.fy * y * d}
        End Function

        Private Function Project(h As Double(,), p As DPNT_T) As DPNT_T
            Dim w = h(2, 0) * p.x + h(2, 1) * p.y + h(2, 2)
            Return New DPNT_T With {.x = (h(0, 0) * p.x + h(0, 1) * p.y + h(0, 2)) / w, .y = (h(1, 0) * p.x + h(1, 1) * p.y + h(1, 2)) / w}
        End Function

        ''' <summary>The least-squares homography taking src to dst, fitted on both point sets moved to their centroid and scaled.</summary>
        Friend Function Homography(src As DPNT_T(), dst As DPNT_T()) As Double(,)
            Dim ts = Normaliser(src), td = Normaliser(dst)
            Dim a(7, 7), b(7) As Double
            For k = 0 To src.Length - 1
                Dim p = Project(ts, src(k)), q = Project(td, dst(k))
                AddRow(a, b, {p.x, p.y, 1, 0, 0, 0, -p.x * q.x, -p.y * q.x}, q.x)
                AddRow(a, b, {0, 0, 0, p.x, p.y, 1, -p.x * q.y, -p.y * q.y}, q.y)
            Next
            Dim v = Solve(a, b)
            If v Is Nothing Then Return Nothing
            Dim hn(,) As Double = {{v(0), v(1), v(2)}, {v(3), v(4), v(5)}, {v(6), v(7), 1}}
            ' undo the normalisation: H = inverse(td) * hn * ts, where td scales by s and moves by (tx, ty)
            Dim s = td(0, 0), tx = td(0, 2), ty = td(1, 2), h(2, 2) As Double
            For r = 0 To 2
                For col = 0 To 2
                    Dim m = 0.0
                    For k = 0 To 2
                        m += hn(r, k) * ts(k, col)
                    Next
                    h(r, col) = m
                Next
            Next
            For col = 0 To 2
                h(0, col) = (h(0, col) - tx * h(2, col)) / s
                h(1, col) = (h(1, col) - ty * h(2, col)) / s
            Next
            Return h
        End Function

        Private Function Normaliser(p As DPNT_T()) As Double(,)
            Dim mx = p.Average(Function(q) q.x), my = p.Average(Function(q) q.y)
            Dim s = Math.Sqrt(2) / Math.Max(1.0E-12, p.Average(Function(q) Math.Sqrt((q.x - mx) ^ 2 + (q.y - my) ^ 2)))
            Return {{s, 0, -s * mx}, {0, s, -s * my}, {0, 0, 1}}
        End Function

        ''' <summary>Adds one equation row . x = rhs to the normal equations a x = b.</summary>
        Private Sub AddRow(a As Double(,), b As Double(), row As Double(), rhs As Double)
            For i = 0 To row.Length - 1
                For j = 0 To row.Length - 1
                    a(i, j) += row(i) * row(j)
                Next
                b(i) += row(i) * rhs
            Next
        End Sub

        ''' <summary>Gaussian elimination with partial pivoting; Nothing when the system is singular.</summary>
        Private Function Solve(a As Double(,), b As Double()) As Double()
            Dim n = b.Length
            For col = 0 To n - 1
                Dim piv = col
                For r = col + 1 To n - 1
                    If Math.Abs(a(r, col)) > Math.Abs(a(piv, col)) Then piv = r
                Next
                If Math.Abs(a(piv, col)) < 1.0E-12 Then Return Nothing
                For j = 0 To n - 1
                    Dim t = a(col, j) : a(col, j) = a(piv, j) : a(piv, j) = t
                Next
                Dim tb = b(col) : b(col) = b(piv) : b(piv) = tb
                For r = col + 1 To n - 1
                    Dim f = a(r, col) / a(col, col)
                    For j = col To n - 1
                        a(r, j) -= f * a(col, j)
                    Next
                    b(r) -= f * b(col)
                Next
            Next
            Dim x(n - 1) As Double
            For r = n - 1 To 0 Step -1
                Dim sum = b(r)
                For j = r + 1 To n - 1
                    sum -= a(r, j) * x(j)
                Next
                x(r) = sum / a(r, r)
            Next
            Return x
        End Function

        ''' <summary>
        ''' The centres of the n x n dark circles on a light sheet, row by row from the top-left
        ''' corner: the dark blobs below the Otsu threshold that touch no border, which must be
        ''' n * n, are ordered through the homography from the four corner blobs to the grid.
        ''' </summary>
        Friend Function FindGrid(img As FImage, n As Integer) As DPNT_T()
            Dim w = img.Width, h = img.Height, ch = img.Channels
            If w = 0 OrElse h = 0 Then Return Nothing
            Dim hist(255) As Double
            For i = 0 To w * h - 1
                hist(img.Bytes(i * ch)) += 1
            Next
            Dim total = CDbl(w) * h, sumAll = Enumerable.Range(0, 256).Sum(Function(v) v * hist(v))
            Dim best = -1.0, threshold = 0, cnt = 0.0, sum = 0.0
            For t = 0 To 254
                cnt += hist(t) : sum += t * hist(t)
                If cnt = 0 OrElse cnt = total Then Continue For
                Dim between = cnt * (total - cnt) * (sum / cnt - (sumAll - sum) / (total - cnt)) ^ 2
                If between > best Then best = between : threshold = t
            Next

            Dim seen(w * h - 1) As Boolean, blobs As New List(Of DPNT_T), stack As New Stack(Of Integer)
            For start = 0 To w * h - 1
                If seen(start) OrElse img.Bytes(start * ch) > threshold Then Continue For
                Dim area = 0, sx = 0.0, sy = 0.0, border = False
                seen(start) = True : stack.Push(start)
                While stack.Count > 0
                    Dim i = stack.Pop(), x = i Mod w, y = i \ w
                    area += 1 : sx += x : sy += y
                    border = border OrElse x = 0 OrElse y = 0 OrElse x = w - 1 OrElse y = h - 1
                    For Each j In {If(x > 0, i - 1, -1), If(x < w - 1, i + 1, -1), If(y > 0, i - w, -1), If(y < h - 1, i + w, -1)}
                        If j >= 0 AndAlso Not seen(j) AndAlso img.Bytes(j * ch) <= threshold Then seen(j) = True : stack.Push(j)
                    Next
                End While
                If Not border AndAlso area >= 5 Then blobs.Add(New DPNT_T With {.x = sx / area, .y = sy / area})
            Next
            If blobs.Count <> n * n Then Return Nothing

            Dim corners = {blobs.OrderBy(Function(p) p.x + p.y).First(), blobs.OrderBy(Function(p) p.y - p.x).First(),
                           blobs.OrderBy(Function(p) p.x + p.y).Last(), blobs.OrderBy(Function(p) p.y - p.x).Last()}
            Dim toGrid = Homography(corners, {New DPNT_T, New DPNT_T With {.x = n - 1}, New DPNT_T With {.x = n - 1, .y = n - 1}, New DPNT_T With {.y = n - 1}})
            If toGrid Is Nothing Then Return Nothing
            Dim grid(n * n - 1) As DPNT_T, filled(n * n - 1) As Boolean
            For Each p In blobs
                Dim g = Project(toGrid, p), gx = CInt(Math.Round(g.x)), gy = CInt(Math.Round(g.y))
                If gx < 0 OrElse gy < 0 OrElse gx >= n OrElse gy >= n OrElse filled(gy * n + gx) Then Return Nothing
                grid(gy * n + gx) = p : filled(gy * n + gx) = True
            Next
            Return grid
        End Function
    End Module
End Namespace
