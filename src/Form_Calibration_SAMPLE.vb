' Calibrates lens distortion from several images of a circle-model calibration template, then
' warps an image to remove that distortion. Images reach m_image either from a camera opened
' through an ini file chosen at start-up or from image files. Each registration adds the current
' image to a calibration object held in h_calib. Once the configured number of sheets has been
' added, the intrinsic parameters are computed into m_Camera. Correction allocates h_Map, builds a
' remap table from m_Camera and warps m_image into m_dstimage with the selected sampling mode. The
' form owns both library handles, frees them on closing and then tears the library down.
Imports FVIL
Imports FVIL.Data
Imports FVIL.Video
Imports fvalgcli

Public Class Form_Calibration_SAMPLE

    Public m_image As New FVIL.Data.CFviImage           '入力画像オブジェクト
    ''' <summary>
    ''' Resized to match m_image each time an image is grabbed or loaded, so the warp in fnExecute
    ''' always writes into a buffer of the source's size.
    ''' </summary>
    Public m_dstimage As New FVIL.Data.CFviImage        '出力画像オブジェクト
    Public m_video As FVIL.Video.CFviVideo = Nothing    'カメラオブジェクト
    Public m_timer As New CFviTimeCounter             '処理時間計測用のタイマー
    Public formBrowseIni As New Form_BROWSEINI       'iniファイル設定フォーム
    Public m_strIniFilePath As String               'iniファイルにフルパス名
    Public m_flgVideoOpened As Boolean              'カメラオープンフラグ

    ''' <summary>
    ''' Calibration object opened in fnRegistration when no set is in progress; it is freed before
    ''' being reopened and again when the form closes.
    ''' </summary>
    Public h_calib As FHANDLE = New FHANDLE
    ''' <summary>
    ''' Filled by fnFIE_calib_calc_intrinsic_parameters when a set completes, and read by fnExecute
    ''' for both the fit and the map.
    ''' </summary>
    Public m_Camera As F_CAMERA_PARAM
    ''' <summary>
    ''' Counts sheets added successfully to the current calibration object; it returns to 0 when a
    ''' new object opens and after the parameters are computed.
    ''' </summary>
    Public m_NumberOfSheets As Integer = 0
    ''' <summary>
    ''' True while a calibration object is open and collecting sheets; False makes the next
    ''' registration open a fresh object.
    ''' </summary>
    Public m_CalibObjFlg As Boolean = False
    ''' <summary>
    ''' Default matches the initial TextBoxLength text; the value is only used when
    ''' fnFIE_calib_open2 runs.
    ''' </summary>
    Public m_Length As Double = 6.5
    'キャリプレーションオフセット
    Public m_Offset As DPNT_T
    'キャリプレーションスケール
    Public m_Scale As Double = 1
    '収まりのよい補正画像のオフセット
    Public m_FitOffset As DPNT_T
    '収まりのよい補正画像の幅と高さ
    Public m_FitWidth As Integer
    Public m_FitHeight As Integer
    '-----------------------------------------------------------------------
    '補正用マップメモリ
    '-----------------------------------------------------------------------
    Public h_Map As FHANDLE = New FHANDLE
    'サンプリング方法
    Public m_SamplingMode As f_sampling_mode
    Public Sub New()
        ' この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()

    End Sub
    Private Sub FormMainLoad(sender As Object, e As EventArgs) Handles Me.Load
        ' Both library initialisations must run before any image object or FIE call is used;
        ' FormMainFormClosing calls the matching teardown last.
        FVIL._SetUp.InitVisionLibrary()
        api.fnFIE_setup()
        m_flgVideoOpened = False

        TextBoxTime.Text = "0"

        'ComboBox初期化
        ComboBoxTrigger.Items.Clear()
        ComboBoxTrigger.Items.Add("ノーマル")
        ComboBoxTrigger.Items.Add("内部トリガ")
        ComboBoxTrigger.Items.Add("外部トリガ")
        ' Index 0 is only a start value; fnSetIniFile overwrites it from the opened camera's
        ' trigger setting.
        ComboBoxTrigger.SelectedIndex = 0

        ' Number of template images per calibration set; fnRegistration compares its sheet count
        ' against this value.
        NumericUpDownTimes.Value = 5

        ComboBoxModelType.Items.Clear()
        ComboBoxModelType.Items.Add("F_CALIB_MODEL_CIRCLE")
        ComboBoxModelType.SelectedIndex = 0

        ' Passed as the second argument of fnFIE_calib_open2 when a new calibration object is
        ' opened.
        NumericUpDownNumber.Value = 7

        TextBoxLength.Text = "6.5"
        TextBoxOffsetX.Text = "0.0"
        TextBoxOffsetY.Text = "0.0"
        ' Set directly as well as through the text boxes, so the offset is zero even if the text
        ' assignment raises no change event.
        m_Offset.x = 0.0
        m_Offset.y = 0.0

        ComboBoxSamplingMode.Items.Clear()
        ComboBoxSamplingMode.Items.Add("Nearest Neighbor")
        ComboBoxSamplingMode.Items.Add("Bi-Linear")
        ComboBoxSamplingMode.Items.Add("Cubic Convolution")
        ' Index 1 must stay paired with BILINEAR below, because SelectionChangeCommitted does not
        ' fire for programmatic selection and so never sets m_SamplingMode here.
        ComboBoxSamplingMode.SelectedIndex = 1
        m_SamplingMode = f_sampling_mode.F_SAMPLING_MODE_BILINEAR

    End Sub

    Private Sub formMain_Shown(sender As Object, e As EventArgs) Handles Me.Shown

        'ライセンスダイアログオープン
        Dim formLicence As New dialogLicence
        ' Any result other than OK closes the form before the ini dialog runs or a camera is
        ' opened.
        If formLicence.ShowDialog(Me) <> DialogResult.OK Then
            Me.Close()
            Return
        End If

        'ini ファイルを設定する
        fnSetIniFile()

        ' The view is bound to the m_image object itself, so later grabs into the same object show
        ' after a Refresh.
        CFviImageView1.Image = m_image
    End Sub

    Private Sub FormMainFormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' The Nothing checks let the form close before any registration or correction has run, and
        ' each handle is cleared after it is freed.
        If h_calib <> Nothing Then
            fvalgcli.api.fnFIE_free_object(h_calib)
            h_calib = Nothing
        End If
        If h_Map <> Nothing Then
            fvalgcli.api.fnFIE_free_object(h_Map)
            h_Map = Nothing
        End If


        If m_flgVideoOpened Then
            m_video.Close()
            m_flgVideoOpened = False
        End If
        ' Teardown comes last, after every FIE object above has been released.
        fvalgcli.api.fnFIE_teardown()
    End Sub

    Private Sub fnSetIniFile()
        m_strIniFilePath = ""
        ' The path is read from the dialog's default instance after it closes; an empty path means
        ' no camera was chosen.
        If Form_BROWSEINI.ShowDialog(Me) = DialogResult.OK Then
            m_strIniFilePath = Form_BROWSEINI.strIniFilePath
        End If
        If m_strIniFilePath.Length > 0 Then
            Try
                m_video = FVIL.Video.Function.CreateInstance(m_strIniFilePath)
                ' The flag is set before the controls are synchronised, so the change handlers
                ' below already treat the camera as open.
                m_flgVideoOpened = True

                ' ビデオのコンフィグを変更したときの対策
                ComboBoxTrigger.SelectedIndex = CInt(m_video.Trigger)
                If m_video.DeviceType <> DeviceType.FvbtTsb1622 Then
                    ' USBカメラでは露光は常に１ｍsに設定されている．
                    ' バッファがずれないようにするためカット
                    NumericUpDownExposure.Enabled = True
                    ' Setting Value fires ExposureValueChanged, which writes the same exposure
                    ' back to the camera.
                    NumericUpDownExposure.Value = m_video.ExposureTime
                Else
                    NumericUpDownExposure.Enabled = False
                End If

                ButtonGrabOne.Enabled = True
            Catch ex As CFviException
                Windows.Forms.MessageBox.Show(String.Format("ErrorCode={0}", ex.ErrorCode), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                Windows.Forms.MessageBox.Show(If(m_video Is Nothing, ex.Message, String.Format("ErrorCode={0}", m_video.ErrorCode)), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        Else
            ' With no camera, the form stays open for file work only when the dialog chose file
            ' use; otherwise it closes.
            If Form_BROWSEINI.UseFileFlg Then
                'カメラを指定していないが，ファイルを使用している場合には，Grabボタンを不許可にする．
                ButtonGrabOne.Enabled = False
            Else
                Me.Close()
                Return
            End If
        End If
    End Sub

    'Grabボタンの処理：画像の取得
    Private Sub ButtonGrabOne_Click(sender As Object, e As EventArgs) Handles ButtonGrabOne.Click
        Dim dblTime As Double = 0
        Try
            ' A device type matching no case grabs nothing, yet the code below still shows a time
            ' of 0 and re-displays the existing m_image.
            Select Case m_video.DeviceType
                Case DeviceType.FvbtTsb1622, DeviceType.FvbtWinVideo, DeviceType.FvbtGigeVEvt, DeviceType.FvbtGigeV, DeviceType.FvbtGigeVStm, DeviceType.FvbtUsb3Vision
                    ' The image is resized to the camera's frame before the synchronous grab, and
                    ' the timer brackets only the grab.
                    m_video.ChangeImageSize(m_image)
                    m_timer.Start()
                    m_video.GrabImageSync(m_image)
                    dblTime = m_timer.Stop()
                Case DeviceType.FvbtImageNetV
                    ' The handle is narrowed to the device-specific class to reach ContinuousGrab;
                    ' m_image is locked as the grab target before one frame is grabbed into it.
                    Dim m_cVideo As CFviVideoFHC3312 = m_video
                    Dim m_cContinuousGrab As CFviContinuousGrabFHC3312 = m_cVideo.ContinuousGrab
                    m_cVideo.ChangeImageSize(m_image)
                    m_cContinuousGrab.MemoryLock(m_image)
                    m_timer.Start()
                    m_cContinuousGrab.GrabSync(1)
                    dblTime = m_timer.Stop()
                Case DeviceType.FvbtImageNc
                    Dim m_cVideo As CFviVideoFHC3313 = m_video
                    Dim m_cContinuousGrab As CFviContinuousGrabFHC3313 = m_cVideo.ContinuousGrab
                    m_cVideo.ChangeImageSize(m_image)
                    m_cContinuousGrab.MemoryLock(m_image)
                    m_timer.Start()
                    m_cContinuousGrab.GrabSync(1)
                    dblTime = m_timer.Stop()
            End Select
            TextBoxTime.Text = dblTime.ToString("0.000")
            Form_BROWSEINI.UseFileFlg = False
            CFviImageView1.Image = m_image
            CFviImageView1.Refresh()
            ' Keeps the destination the same size, type and channel count as the new source before
            ' any correction runs.
            m_dstimage.SetSize(m_image.HorzSize, m_image.VertSize, m_image.ImageType, m_image.Channel)
            ' Registration becomes possible only once an image exists in m_image.
            ButtonRegistration.Enabled = True

        Catch ex As CFviException
            Windows.Forms.MessageBox.Show(String.Format("ErrorCode={0}", ex.ErrorCode), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(If(m_video Is Nothing, ex.Message, String.Format("ErrorCode={0}", m_video.ErrorCode)), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'Load ボタンの処理：ファイルから画像をロード
    Private Sub ButtonLoadFile_Click(sender As Object, e As EventArgs) Handles ButtonLoadFile.Click
        Dim openDialog As New OpenFileDialog()

        openDialog.Filter = "画像ファイル(*.bmp;*.dib;*.png;*.jpg;*.jpeg;*.tif;*.tiff;*.raw;*.pat)|*.bmp;*.dib;*.png;*.jpg;*.jpeg;*.tif;*.tiff;*.raw;*.pat"

        openDialog.Filter &= "|Bitmap ファイル (*.bmp;*.dib)|*.bmp;*.dib"
        openDialog.Filter &= "|Png ファイル (*.png)|*.png"
        openDialog.Filter &= "|Jpeg ファイル (*.jpg;*.jpeg)|*.jpg;*.jpeg"
        openDialog.Filter &= "|Tiff ファイル (*.tif;*.tiff)|*.tif;*.tiff"
        openDialog.Filter &= "|Raw ファイル (*.raw)|*.raw"
        openDialog.Filter &= "|すべてのファイル (*.*)|*.*"

        If openDialog.ShowDialog(Me) = DialogResult.OK Then
            Try
                FVIL.File.Function.LoadImageFile(openDialog.FileName, m_image, CType(1, FVIL.PixelMode))
                CFviImageView1.Image = m_image
                CFviImageView1.FitImageSize()
                CFviImageView1.Refresh()
                m_dstimage.SetSize(m_image.HorzSize, m_image.VertSize, m_image.ImageType, m_image.Channel)
                ButtonRegistration.Enabled = True
            Catch ex As CFviException
                ' Library errors show the code and function name, and NotSupportedException shows
                ' its message; other exceptions are not caught here.
                Dim msg As String = String.Format(" : code={0} func={1}", ex.ErrorCode, ex.[Function])
                MessageBox.Show(msg, "ファイル読み込みでエラーが発生しました。", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            Catch ex As NotSupportedException
                Dim msg As String = ex.Message
                MessageBox.Show(msg, "ファイル読み込みでエラーが発生しました。", MessageBoxButtons.OK, MessageBoxIcon.Warning)
            End Try
        End If
    End Sub

    Private Sub ButtonRegistration_Click(sender As Object, e As EventArgs) Handles ButtonRegistration.Click
        Dim err As f_err
        ' Calibration parameters stay locked while a set is being collected; fnRegistration
        ' re-enables them only when the set completes.
        NumericUpDownTimes.Enabled = False
        ComboBoxModelType.Enabled = False
        NumericUpDownNumber.Enabled = False
        TextBoxLength.Enabled = False
        TextBoxOffsetX.Enabled = False
        TextBoxOffsetY.Enabled = False

        err = fnRegistration()
        If err <> f_err.F_ERR_OK Then
            MessageBox.Show(err.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End If
    End Sub

#Region "登録処理"
    ''' <summary>
    ''' Adds m_image to the open calibration set and opens a new set first if none is in progress.
    ''' When the count reaches NumericUpDownTimes, it computes m_Camera and closes the set. It
    ''' returns the first nonzero library result, or the result of the parameter computation.
    ''' </summary>
    Private Function fnRegistration() As f_err
        Dim rtn As Integer = 0
        ' Changes to m_Length, m_Offset and the point count take effect only here, when a new
        ' object is opened.
        If Not m_CalibObjFlg Then
            If h_calib <> Nothing Then
                api.fnFIE_free_object(h_calib)
                h_calib = Nothing
            End If

            ' キャリプレーションオブジェクト生成
            h_calib = api.fnFIE_calib_open2(CInt(f_calib_model_type.F_CALIB_MODEL_CIRCLE), CInt(NumericUpDownNumber.Value), m_Length, m_Offset, rtn)
            ' On a failed open the flag stays False, so the next call tries to open again.
            If rtn <> 0 Then
                Return rtn
            Else
                m_NumberOfSheets = 0
                m_CalibObjFlg = True
            End If
        End If

        rtn = api.fnFIE_calib_add_data2(h_calib, m_image.GetFIE())
        ' A failed add leaves the count unchanged, so the same set continues and another image can
        ' be registered.
        If rtn <> 0 Then
            Return rtn
        Else
            m_NumberOfSheets = m_NumberOfSheets + 1

            ' With Times = 5, adds one to four prompt for the next template, and the fifth add
            ' computes the parameters.
            If NumericUpDownTimes.Value = m_NumberOfSheets Then
                ' Get camera parameter
                rtn = api.fnFIE_calib_calc_intrinsic_parameters(h_calib, m_Camera)
                ' The set is closed whether or not the computation succeeded, so after a failure a
                ' full new set must be registered.
                m_NumberOfSheets = 0
                m_CalibObjFlg = False

                ' Correction is allowed only after a successful computation, because fnExecute
                ' reads m_Camera.
                ButtonExecute.Enabled = (rtn = 0)
                ' Display message
                If rtn = 0 Then MessageBox.Show("補正する画像を表示し、歪み補正実行ボタンを押してください。", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
                NumericUpDownTimes.Enabled = True
                ComboBoxModelType.Enabled = True
                NumericUpDownNumber.Enabled = True
                TextBoxLength.Enabled = True
                TextBoxOffsetX.Enabled = True
                TextBoxOffsetY.Enabled = True
            Else
                ButtonExecute.Enabled = False
                ' Display message
                MessageBox.Show("テンプレートを表示し、キャリブレーションテンプレート登録ボタンを押してください。", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)
            End If

            Return rtn
        End If

    End Function
#End Region

    ''' <summary>
    ''' The map is reallocated on every run, since the source image may have changed size since the
    ''' last correction.
    ''' </summary>
    Private Sub ButtonExecute_Click(sender As Object, e As EventArgs) Handles ButtonExecute.Click
        Dim dblTime As Double = 0
        Dim rtn As f_err
        Try
            If h_Map <> Nothing Then
                api.fnFIE_free_object(h_Map)
                h_Map = Nothing
            End If

            '-----------------------------------------------------------------------

            h_Map = api.fnFIE_img_root_alloc(f_imgtype.F_IMG_CLASSIC_AOS, 2, m_image.HorzSize, m_image.VertSize)

            ' The measured time covers the fit, the map building and the warp, but not the map
            ' allocation.
            m_timer.Start()
            rtn = fnExecute()
            dblTime = m_timer.Stop()
            TextBoxTime.Text = dblTime.ToString("0.000")
            If rtn = f_err.F_ERR_OK Then
                CFviImageView1.Image = m_dstimage
            Else
                MessageBox.Show(rtn.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
            CFviImageView1.Refresh()
        Catch ex As CFviException
            Windows.Forms.MessageBox.Show(String.Format("ErrorCode={0}", ex.ErrorCode), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(If(m_video Is Nothing, ex.Message, String.Format("ErrorCode={0}", m_video.ErrorCode)), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

#Region "補正処理"
    ''' <summary>
    ''' Computes a fitting offset, scale and size for the corrected image, builds an undistortion
    ''' map in h_Map from m_Camera, and warps m_image into m_dstimage. It requires h_Map to be
    ''' allocated and m_dstimage sized by the caller beforehand, and it returns the first nonzero
    ''' library result.
    ''' </summary>
    Private Function fnExecute() As f_err
        Dim err As Integer = 0

        ' m_FitOffset and m_Scale, as left after this call, are the values the map building below
        ' uses.
        err = api.fnFIE_calib_undistort_fit_rect(m_Camera, m_image.HorzSize, m_image.VertSize, 1, m_Scale, m_FitOffset, m_FitWidth, m_FitHeight)
        If err <> 0 Then
            Return err
        End If

        '-----------------------------------------------------------------------
        'Map データの作成
        '根端ノードをクローンしたノードに対して補正マップ（Map ノード）を作成
        '-----------------------------------------------------------------------

        'Mapデータを作成する
        err = api.fnFIE_calib_undistort_image_map_scale(m_Camera, m_FitOffset, m_Scale, h_Map)
        If err <> 0 Then
            Return err
        End If
        'Mapデータを使い幾何変換を行い、結果を作成したノードへ格納
        Dim h_SelList As FHANDLE
        ' The warp reads the per-pixel map in h_Map and resamples m_image with the mode chosen in
        ' the combo box.
        err = api.fnFIE_geotrans_warpping(m_image.GetFIE(), h_Map, m_dstimage.GetFIE(), h_SelList, False, m_SamplingMode)
        If err <> 0 Then
            Return err
        End If

        Return err


    End Function
#End Region

    ''' <summary>
    ''' Runs calibration and correction without user input, using image files placed in the
    ''' application's startup folder.
    ''' </summary>
    Private Sub ButtonAutoExecute_Click(sender As Object, e As EventArgs) Handles ButtonAutoExecute.Click
        Dim dblTime As Double = 0
        Dim fileName As String
        Dim rtn As f_err
        Try
            ' パラメータ設定
            NumericUpDownTimes.Value = 5
            ' Clearing the count and flag discards any partial set, so the first fnRegistration
            ' below opens a new calibration object.
            m_NumberOfSheets = 0
            m_CalibObjFlg = False

            NumericUpDownNumber.Value = 7

            TextBoxLength.Text = "6.5"
            ' The text assignment also fires TextChanged, but assigning directly sets the value
            ' even when the text was already 6.5.
            m_Length = 6.5

            TextBoxOffsetX.Text = "0.0"
            TextBoxOffsetY.Text = "0.0"
            m_Offset.x = 0.0
            m_Offset.y = 0.0

            Dim Index As Integer = 0
            ' With Times = 5, Index runs 0 to 4 and loads image0.bmp to image4.bmp; each
            ' fnRegistration call also shows its information dialog.
            For Index = 0 To (NumericUpDownTimes.Value - 1)

                fileName = Application.StartupPath & "\\image" & (Index.ToString) & ".bmp"
                FVIL.File.Function.LoadImageFile(fileName, m_image, CType(1, FVIL.PixelMode))
                CFviImageView1.Image = m_image
                CFviImageView1.FitImageSize()
                CFviImageView1.Refresh()

                ' Regist image
                rtn = fnRegistration()
                ' Any failure, including a failed parameter computation on the last sheet, stops
                ' the run before correction.
                If rtn <> f_err.F_ERR_OK Then
                    MessageBox.Show(rtn.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                    Return
                End If
            Next

            ' Create original data
            fileName = Application.StartupPath & "\\image0.bmp"
            ' image0.bmp is reloaded as the image to correct, and the destination is sized to
            ' match it.
            FVIL.File.Function.LoadImageFile(fileName, m_image, CType(1, FVIL.PixelMode))
            CFviImageView1.Refresh()
            m_dstimage.SetSize(m_image.HorzSize, m_image.VertSize, m_image.ImageType, m_image.Channel)

            If h_Map <> Nothing Then
                api.fnFIE_free_object(h_Map)
                h_Map = Nothing
            End If

            ' Same allocation as in ButtonExecute_Click, which fnExecute requires before it runs.
            h_Map = api.fnFIE_img_root_alloc(f_imgtype.F_IMG_CLASSIC_AOS, 2, m_image.HorzSize, m_image.VertSize)

            MessageBox.Show("歪み補正を実行します。", "Information", MessageBoxButtons.OK, MessageBoxIcon.Information)

            '-----------------------------------------------------------------------
            '補正処理の実行
            '-----------------------------------------------------------------------
            m_timer.Start()
            rtn = fnExecute()
            dblTime = m_timer.Stop()
            TextBoxTime.Text = dblTime.ToString("0.000")
            If rtn = f_err.F_ERR_OK Then
                CFviImageView1.Image = m_dstimage
            Else
                MessageBox.Show(rtn.ToString, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
                ' The early return skips the Refresh, so the view keeps showing the last source
                ' image.
                Return
            End If
            CFviImageView1.Refresh()

        Catch ex As CFviException
            Windows.Forms.MessageBox.Show(String.Format("ErrorCode={0}", ex.ErrorCode), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(If(m_video Is Nothing, ex.Message, String.Format("ErrorCode={0}", m_video.ErrorCode)), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    'Save Image ボタンの処理
    Private Sub ButtonSaveImage_Click(sender As Object, e As EventArgs) Handles ButtonSaveImage.Click
        Dim saveDialog As New SaveFileDialog()

        saveDialog.Filter = "画像ファイル(*.bmp;*.dib;*.png;*.jpg;*.jpeg;*.tif;*.tiff;*.raw;*.pat)|*.bmp;*.dib;*.png;*.jpg;*.jpeg;*.tif;*.tiff;*.raw;*.pat"

        saveDialog.Filter &= "|Bitmap ファイル (*.bmp;*.dib)|*.bmp;*.dib"
        saveDialog.Filter &= "|Png ファイル (*.png)|*.png"
        saveDialog.Filter &= "|Jpeg ファイル (*.jpg;*.jpeg)|*.jpg;*.jpeg"
        saveDialog.Filter &= "|Tiff ファイル (*.tif;*.tiff)|*.tif;*.tiff"
        saveDialog.Filter &= "|Raw ファイル (*.raw)|*.raw"
        saveDialog.Filter &= "|すべてのファイル (*.*)|*.*"


        saveDialog.OverwritePrompt = True
        If saveDialog.ShowDialog(Me) = DialogResult.OK Then
            Try
                ' Saves whatever the view currently shows: the corrected image after a successful
                ' correction, otherwise the source.
                FVIL.File.Function.SaveImageFile(saveDialog.FileName, CFviImageView1.Image)
            Catch ex As CFviException
                Dim msg As String = String.Format("ライブラリが例外を発行しました。code={0} func={1}", ex.ErrorCode, ex.[Function])
                ' For the two error codes 21 and 12, the message adds a hint to save in Raw
                ' format.
                Select Case ex.ErrorCode
                    Case 21, 12
                        msg &= vbCrLf & "サポートされていない画像オブジェクトです。"
                        msg &= vbCrLf & "Raw 形式で保存してください。"
                End Select
                MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Catch ex As Exception
                Dim msg As String = ex.Message
                MessageBox.Show(msg, "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Try
        End If
    End Sub

    '-----------------------------------------------------------------------
    '-----------------------------------------------------------------------
    'Trigger変更時に対するIntervalの調整
    Private Sub ComboBoxTrigger_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxTrigger.SelectedIndexChanged, ComboBoxTrigger.SelectedIndexChanged
        ' The combo index is written as the trigger value, and fnSetIniFile maps the camera's
        ' trigger back to an index with CInt, so the item order must match that numbering.
        Try
            If m_flgVideoOpened Then
                m_video.Trigger = CUInt(ComboBoxTrigger.SelectedIndex)
                ' Cache 化されたＣＣＤカメラのための処理
                ' 実際には Next で取得されている時間
                System.Threading.Thread.Sleep(350)
            End If
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(String.Format("ErrorCode={0}", m_video.ErrorCode), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub ExposureValueChanged(sender As Object, e As EventArgs) Handles NumericUpDownExposure.ValueChanged, NumericUpDownExposure.ValueChanged
        Try
            If m_flgVideoOpened Then
                ' Only applies while a camera is open; before that, a changed value stays in the
                ' control.
                m_video.ExposureTime = CUInt(NumericUpDownExposure.Value)
            End If
        Catch ex As Exception
            Windows.Forms.MessageBox.Show(String.Format("ErrorCode={0}", m_video.ErrorCode), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub


    Private Sub ButtonMag1_Click(sender As Object, e As EventArgs) Handles ButtonMag1.Click
        CFviImageView1.Display.Magnification = 1.0
        CFviImageView1.Refresh()
    End Sub

    Private Sub ButtonFit_Click(sender As Object, e As EventArgs) Handles ButtonFit.Click
        CFviImageView1.FitImageSize()
        CFviImageView1.Refresh()
    End Sub

    Private Sub ButtonPlus_Click(sender As Object, e As EventArgs) Handles ButtonPlus.Click
        Dim dblMag As Double = CFviImageView1.Display.Magnification
        ' Steps of 0.5 with no upper bound; from 0.1 the steps go to 0.6, 1.1 and so on.
        dblMag += 0.5
        CFviImageView1.Display.Magnification = dblMag
        CFviImageView1.Refresh()
    End Sub

    Private Sub ButtonMinus_Click(sender As Object, e As EventArgs) Handles ButtonMinus.Click
        Dim dblMag As Double = CFviImageView1.Display.Magnification
        dblMag -= 0.5
        ' From 1.0 the steps go to 0.5 and then 0.0, which is raised to 0.1; from 0.1 the step
        ' gives -0.4, which is raised to 0.1 again.
        If dblMag <= 0 Then
            dblMag = 0.1
        End If
        CFviImageView1.Display.Magnification = dblMag
        CFviImageView1.Refresh()
    End Sub

    Private Sub CheckBoxAScope_CheckedChanged(sender As Object, e As EventArgs) Handles CheckBoxAscope.CheckedChanged
        ' Enable and Active are always switched together so the overlay state follows the check
        ' box.
        If CheckBoxAscope.CheckState = CheckState.Unchecked Then
            CFviImageView1.Display.OverlayAscope.Enable = False
            CFviImageView1.Display.OverlayAscope.Active = False
        Else
            CFviImageView1.Display.OverlayAscope.Enable = True
            CFviImageView1.Display.OverlayAscope.Active = True
        End If
        CFviImageView1.Refresh()
    End Sub

    Private Sub TextBoxLength_TextChanged(sender As Object, e As EventArgs) Handles TextBoxLength.TextChanged
        Try
            ' Parsing runs on every keystroke with the current culture. Clearing the box fails the
            ' parse, resets the text to 6.5 and shows the error; the reset fires this handler
            ' again, which sets m_Length to 6.5.
            m_Length = Double.Parse(TextBoxLength.Text)
        Catch ex As Exception
            'パラメータ設定
            TextBoxLength.Text = "6.5"
            MessageBox.Show(ex.Message(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub TextBoxOffsetX_TextChanged(sender As Object, e As EventArgs) Handles TextBoxOffsetX.TextChanged
        Try
            ' Works like the length box, except that invalid text resets to 0.0 and the re-fired
            ' handler sets the offset to 0.
            m_Offset.x = Double.Parse(TextBoxOffsetX.Text)
        Catch ex As Exception
            'パラメータ設定
            TextBoxOffsetX.Text = "0.0"
            MessageBox.Show(ex.Message(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Private Sub TextBoxOffsetY_TextChanged(sender As Object, e As EventArgs) Handles TextBoxOffsetY.TextChanged
        Try
            ' Same reset behaviour for the Y offset, which is applied only when the next
            ' calibration object opens.
            m_Offset.y = Double.Parse(TextBoxOffsetY.Text)
        Catch ex As Exception
            TextBoxOffsetY.Text = "0.0"
            'パラメータ設定
            MessageBox.Show(ex.Message(), "Error", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Fires only on a user's selection, and the indices follow the item order added in
    ''' FormMainLoad.
    ''' </summary>
    Private Sub ComboBoxSamplingMode_SelectionChangeCommitted(sender As Object, e As EventArgs) Handles ComboBoxSamplingMode.SelectionChangeCommitted
        'サンプリング方法
        Select Case ComboBoxSamplingMode.SelectedIndex
            Case 0
                'ニアレストネイバー法
                m_SamplingMode = f_sampling_mode.F_SAMPLING_MODE_NEAREST
            Case 1
                'バイリニア法
                m_SamplingMode = f_sampling_mode.F_SAMPLING_MODE_BILINEAR
            Case 2
                'キュービックコンボリューション法
                m_SamplingMode = f_sampling_mode.F_SAMPLING_MODE_BICUBIC
        End Select

    End Sub

End Class
