Imports fvalgcli
Imports FVIL.Data
Imports FVIL.Video
Imports Xunit

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test builds its own Driver, and the Driver's timer answers every modal form in
''' Application.OpenForms. Two tests running at once would answer each other's dialogs, which is why
''' the assembly turns off parallel test runs.
''' </summary>
Public Class StartAndCameraTests

    <Fact>
    Public Sub StartRunsTheLicenceDialogAndClosesWithoutALicence()
        ' With load:=False the form's load handler is not called directly; Application.Run below
        ' shows the form, and that raises Load, which opens the licence dialog.
        Using d As New Driver(load:=False)
            ' Each value starts at the opposite of what is asserted, so the asserts fail if the
            ' queued answer never runs.
            Dim text As String = Nothing, okEnabled = True, setUp = False
            ' The answer reads the dialog's label and OK button while the dialog is still open,
            ' and records api.IsSetUp at that moment. It then cancels, so with no licence the main
            ' form closes.
            d.Answers.Enqueue(Sub(f)
                                  text = Driver.Ctl(Of Label)(f, "LabelLicence").Text
                                  okEnabled = Driver.Ctl(Of Button)(f, "OK_Button").Enabled
                                  setUp = api.IsSetUp
                                  Driver.Ctl(Of Button)(f, "Cancel_Button").PerformClick()
                              End Sub)
            ' This blocks until the main form closes; the cancelled licence dialog is what ends
            ' the message loop.
            Application.Run(d.Form)
            Assert.Equal("No licence for the image library is installed.", text)
            Assert.False(okEnabled)
            Assert.True(setUp)
            Assert.True(d.Form.IsDisposed)
            ' The api is set up while the licence dialog is open and is torn down again once the
            ' form is gone.
            Assert.False(api.IsSetUp)
        End Using
    End Sub

    <Fact>
    Public Sub TheCameraDialogOpensTheCameraOrRunsFromFilesOrCloses()
        Using d As New Driver
            ' The ini's trigger and exposure values differ from the defaults, so the asserts at
            ' the end show they were read from this file.
            Dim ini = IO.Path.Combine(Driver.Temp, "browse.ini")
            IO.File.WriteAllLines(ini, {"DeviceType=FvbtGigeV", "Trigger=2", "ExposureTime=1500", "Image=" & IO.Path.Combine(Driver.Here, "image1.bmp")})
            Dim chooser As Calibration_Sample.Form_BROWSEINI = Nothing
            ' First answer, for the camera dialog. Browse opens a file dialog, which a later timer
            ' tick answers with the second queued answer. Only when that returns does OK get
            ' pressed.
            d.Answers.Enqueue(Sub(f)
                                  chooser = DirectCast(f, Calibration_Sample.Form_BROWSEINI)
                                  Driver.Ctl(Of Button)(f, "ButtonBrowse").PerformClick()
                                  Driver.Ctl(Of Button)(f, "ButtonOK").PerformClick()
                              End Sub)
            d.Answers.Enqueue(Driver.FileName(ini))
            d.Invoke("fnSetIniFile")
            ' The chooser's path is the one typed into the file dialog, which shows Browse fed it
            ' back.
            Assert.Equal(ini, chooser.strIniFilePath)
            Assert.True(d.Form.m_flgVideoOpened AndAlso Not d.Form.IsDisposed)
            ' Trigger=2 and ExposureTime=1500 from the ini reach the form's controls.
            Assert.Equal(2, d.Ctl(Of ComboBox)("ComboBoxTrigger").SelectedIndex)
            Assert.Equal(1500D, d.Ctl(Of NumericUpDown)("NumericUpDownExposure").Value)
            Assert.True(d.Ctl(Of Button)("ButtonGrabOne").Enabled)
        End Using
        ' With an empty ini path no camera opens. Only with the use-files box checked does the
        ' form stay open, and then Grab One stays disabled.
        For Each useFiles In {True, False}
            Using d As New Driver
                d.Answers.Enqueue(Sub(f)
                                      Driver.Ctl(Of TextBox)(f, "TextBoxIniFile").Text = ""
                                      Driver.Ctl(Of CheckBox)(f, "CheckBoxUseFile").Checked = useFiles
                                      Driver.Ctl(Of Button)(f, "ButtonOK").PerformClick()
                                  End Sub)
                d.Invoke("fnSetIniFile")
                Assert.False(d.Form.m_flgVideoOpened)
                ' Without a camera and without files there is nothing to work on, and the form closes.
                Assert.Equal(Not useFiles, d.Form.IsDisposed)
                If useFiles Then Assert.False(d.Ctl(Of Button)("ButtonGrabOne").Enabled)
            End Using
        Next
    End Sub

    <Theory, InlineData("FvbtGigeV"), InlineData("FvbtImageNetV"), InlineData("FvbtImageNc")>
    Public Sub GrabOneShowsTheCamerasImagesInTurn(type As String)
        Using d As New Driver
            ' The camera is given two images. The third grab in the loop returns image1 again, so
            ' the camera wraps round its list.
            d.ChooseCamera(type, "image1.bmp", "image2.bmp")
            For Each expected In {"image1.bmp", "image2.bmp", "image1.bmp"}
                d.Click("ButtonGrabOne_Click")
                ' Pixels are compared with the file loaded as Gray8, the same pixel mode the
                ' Driver uses.
                Assert.Equal(Driver.Image(expected).Pixels.Bytes, d.Form.m_image.Pixels.Bytes)
            Next
            Assert.Same(d.Form.m_image, d.View.Image)
            Assert.Equal(640, d.Form.m_dstimage.HorzSize)
            Assert.True(Double.Parse(d.Ctl(Of TextBox)("TextBoxTime").Text) > 0)
            Assert.True(d.Ctl(Of Button)("ButtonRegistration").Enabled)
            ' The camera dialog answered by ChooseCamera is the only modal form allowed; grabbing
            ' must raise no message.
            Assert.Empty(d.Seen.Skip(1))
        End Using
    End Sub

    <Fact>
    Public Sub AGrabThatFailsShowsTheCamerasErrorCode()
        Using d As New Driver
            ' The first grab succeeds and the second reads the missing file, giving error code 8.
            d.ChooseCamera("FvbtGigeV", "image1.bmp", "missing.bmp")
            d.Click("ButtonGrabOne_Click")
            d.Click("ButtonGrabOne_Click")
            ' Lets pending messages and timer ticks run, so the error form is answered and
            ' recorded before Seen is read.
            Application.DoEvents()
            ' Each Seen entry is the form's caption, ": ", then its msgbox_text field.
            Assert.Equal("Error: ErrorCode=8", d.Seen.Last())
            Assert.Equal(8, d.Form.m_video.ErrorCode)
        End Using
        ' a camera that failed to open leaves Grab One enabled; pressing it gives an error, not a crash
        Using d As New Driver
            ' With only a missing image the camera fails to open. Seen then holds the camera
            ' dialog, the open failure and the grab error: three entries.
            d.ChooseCamera("FvbtGigeV", "missing.bmp")
            d.Click("ButtonGrabOne_Click")
            Application.DoEvents()
            Assert.Equal(3, d.Seen.Count)
            Assert.StartsWith("Error: ", d.Seen.Last())
        End Using
    End Sub

    <Fact>
    Public Sub TriggerAndExposureReachTheCamera()
        Using d As New Driver
            d.ChooseCamera("FvbtUsb3Vision", "image1.bmp")
            ' Setting the controls alone is enough; their change handlers pass the values to
            ' m_video.
            d.Ctl(Of ComboBox)("ComboBoxTrigger").SelectedIndex = 2
            d.Ctl(Of NumericUpDown)("NumericUpDownExposure").Value = 40000
            Assert.Equal(2UI, d.Form.m_video.Trigger)
            Assert.Equal(40000UI, d.Form.m_video.ExposureTime)
        End Using
        Using d As New Driver
            ' For this device type the form disables the exposure control.
            d.ChooseCamera("FvbtTsb1622", "image1.bmp")
            Assert.False(d.Ctl(Of NumericUpDown)("NumericUpDownExposure").Enabled)
        End Using
    End Sub

    <Fact>
    Public Sub CloseFreesTheCalibrationAndMapClosesTheCameraAndTearsDown()
        Using d As New Driver
            d.ChooseCamera("FvbtGigeV", "image1.bmp")
            d.Click("ButtonAutoExecute_Click")
            ' The handles and the video object are copied into locals first, so the checks after
            ' Close test what the form held and do not read its fields.
            Dim calib = d.Form.h_calib, map = d.Form.h_Map, video = d.Form.m_video
            Assert.True(calib <> Nothing AndAlso map <> Nothing)
            d.Form.Close()
            Assert.True(calib = Nothing AndAlso map = Nothing)
            Assert.False(video.m_open)
            Assert.False(api.IsSetUp)
        End Using
    End Sub
End Class

Public Class ImageTests

    <Fact>
    Public Sub LoadFileShowsTheImageAndABadFileGivesTheWarning()
        Using d As New Driver
            ' The file dialog opened by Load File is answered with image3's full path.
            d.Answers.Enqueue(Driver.FileName(IO.Path.Combine(Driver.Here, "image3.bmp")))
            d.Click("ButtonLoadFile_Click")
            Assert.Equal(Driver.Image("image3.bmp").Pixels.Bytes, d.Form.m_image.Pixels.Bytes)
            Assert.Same(d.Form.m_image, d.View.Image)
            Assert.Equal(480, d.Form.m_dstimage.VertSize)
            Assert.True(d.Ctl(Of Button)("ButtonRegistration").Enabled)

            ' A file with an image extension but text content makes LoadImageFile fail with code
            ' 8.
            Dim bad = IO.Path.Combine(Driver.Temp, "not-an-image.png")
            IO.File.WriteAllText(bad, "no image")
            d.Answers.Enqueue(Driver.FileName(bad))
            d.Click("ButtonLoadFile_Click")
            Application.DoEvents()
            Assert.Equal("ファイル読み込みでエラーが発生しました。:  : code=8 func=LoadImageFile", d.Seen.Last())
            ' A failed load leaves the previously loaded image in place.
            Assert.Equal(Driver.Image("image3.bmp").Pixels.Bytes, d.Form.m_image.Pixels.Bytes)
        End Using
    End Sub

    <Fact>
    Public Sub SaveImageWritesTheShownImageAndRefusesAFormatItCannotWrite()
        Using d As New Driver
            d.ChooseCamera("FvbtGigeV", "image2.bmp")
            d.Click("ButtonGrabOne_Click")
            ' The saved file is reloaded and compared byte for byte with the grabbed image2.
            Dim saved = IO.Path.Combine(Driver.Temp, "saved.png")
            d.Answers.Enqueue(Driver.FileName(saved))
            d.Click("ButtonSaveImage_Click")
            Assert.Equal(Driver.Image("image2.bmp").Pixels.Bytes, Driver.Image(saved).Pixels.Bytes)

            ' The .raw extension is refused by SaveImageFile with code 21.
            d.Answers.Enqueue(Driver.FileName(IO.Path.Combine(Driver.Temp, "saved.raw")))
            d.Click("ButtonSaveImage_Click")
            Application.DoEvents()
            Assert.Contains("code=21 func=SaveImageFile" & vbCrLf & "サポートされていない画像オブジェクトです。", d.Seen.Last())
        End Using
    End Sub

    <Fact>
    Public Sub DisplaySizeButtonsAndAscope()
        Using d As New Driver
            d.ChooseCamera("FvbtGigeV", "image1.bmp")
            d.Click("ButtonGrabOne_Click")
            Dim display = d.View.Display
            ' Plus takes the magnification from 1 to 1.5. Minus then steps to 1.0, 0.5 and 0.1,
            ' and a further Minus stays at 0.1, a floor. These are compared to 9 places because
            ' the steps are floating point.
            d.Click("ButtonPlus_Click")
            Assert.Equal(1.5, display.Magnification)
            For Each expected In {1.0, 0.5, 0.1, 0.1}
                d.Click("ButtonMinus_Click")
                Assert.Equal(expected, display.Magnification, 9)
            Next
            d.Click("ButtonMag1_Click")
            Assert.Equal(1.0, display.Magnification)
            ' Fit takes the smaller of the width and height ratios for a 640×480 image. For
            ' example, an 800×500 client gives min(1.25, 1.0417) = 1.0417.
            Dim fits = Math.Min(d.View.ClientSize.Width / 640, d.View.ClientSize.Height / 480)
            d.Click("ButtonFit_Click")
            Assert.Equal(fits, display.Magnification)
            Dim ascope = d.Ctl(Of CheckBox)("CheckBoxAscope")
            ' The Ascope box switches the overlay's Enable and Active together.
            ascope.Checked = True
            Assert.True(display.OverlayAscope.Enable AndAlso display.OverlayAscope.Active)
            ascope.Checked = False
            Assert.False(display.OverlayAscope.Enable OrElse display.OverlayAscope.Active)
        End Using
    End Sub
End Class

Public Class CalibrationTests

    <Fact>
    Public Sub ParametersRefuseABadNumberAndReachTheCalibration()
        Using d As New Driver
            Dim length = d.Ctl(Of TextBox)("TextBoxLength")
            ' The comma is taken as the decimal point and the stray x is dropped, leaving 6.5.
            length.Text = "6,5x"
            Assert.Equal("6.5", length.Text)
            Assert.Equal(6.5, d.Form.m_Length)
            d.Ctl(Of TextBox)("TextBoxOffsetX").Text = "1.25"
            ' "y" is refused, so the Y offset keeps 0.
            d.Ctl(Of TextBox)("TextBoxOffsetY").Text = "y"
            Assert.Equal(1.25, d.Form.m_Offset.x)
            Assert.Equal(0.0, d.Form.m_Offset.y)
            Application.DoEvents()
            ' The count of 2 pins how many modal forms the edits above raised.
            Assert.Equal(2, d.Seen.Count)

            ' Setting SelectedIndex in code does not raise SelectionChangeCommitted in WinForms,
            ' so the handler is invoked by hand.
            d.Ctl(Of ComboBox)("ComboBoxSamplingMode").SelectedIndex = 0
            d.Click("ComboBoxSamplingMode_SelectionChangeCommitted")
            Assert.Equal(f_sampling_mode.F_SAMPLING_MODE_NEAREST, d.Form.m_SamplingMode)

            ' a length the calibration can't use is refused when the set opens
            length.Text = "0"
            ' A length of 0 passes the text box, but opening a set with it gives
            ' F_ERR_INVALID_PARAM.
            d.ChooseCamera("FvbtGigeV", "image1.bmp")
            d.Click("ButtonGrabOne_Click")
            d.Click("ButtonRegistration_Click")
            Application.DoEvents()
            Assert.Equal("Error: F_ERR_INVALID_PARAM", d.Seen.Last())
        End Using
    End Sub

    ''' <summary>Grabs and registers the five sheets, with a sheet without a grid after the first.</summary>
    Private Shared Function Calibrated() As Driver
        ' A uniform 640×480 image with no grid, registered as the second sheet.
        Dim blank As New CFviImage
        blank.SetSize(640, 480, f_imgtype.F_IMG_UC8, 1)
        Dim d As New Driver
        FVIL.File.Function.SaveImageFile(IO.Path.Combine(Driver.Temp, "blank.bmp"), blank)
        d.ChooseCamera("FvbtGigeV", "image0.bmp", IO.Path.Combine(Driver.Temp, "blank.bmp"), "image1.bmp", "image2.bmp", "image3.bmp", "image4.bmp")
        ' Worked count: sheet 1 gives 1 sheet. Sheet 2 (blank) fails and stays at 1, which is
        ' Max(1, 1). Sheets 3 to 5 give 2 to 4. Sheet 6 is the fifth good one; it completes the
        ' set, and the count returns to 0.
        For sheet = 1 To 6
            d.Click("ButtonGrabOne_Click")
            d.Click("ButtonRegistration_Click")
            Application.DoEvents()
            If sheet = 2 Then Assert.Equal("Error: F_ERR_CALIB_CIRCLE_GRID_NOT_FOUND", d.Seen.Last())
            Assert.Equal(If(sheet = 6, 0, Math.Max(1, sheet - 1)), d.Form.m_NumberOfSheets)
        Next
        ' The caller owns the returned Driver and disposes it with Using.
        Return d
    End Function

    <Fact>
    Public Sub TheLastSheetOfTheSetComputesTheCamera()
        Using d = Calibrated()
            Assert.True(d.Ctl(Of Button)("ButtonExecute").Enabled)
            Assert.False(d.Form.m_CalibObjFlg)
            ' image0 to image4 were made through fx = fy = 700, k1 = -0.45, k2 = 0.12
            Assert.InRange(d.Form.m_Camera.fx, 690, 710)
            Assert.InRange(d.Form.m_Camera.fy, 690, 710)
            Assert.InRange(d.Form.m_Camera.k1, -0.46, -0.44)

            ' a set of face-on sheets gives no camera: the error, and no correction
            d.Ctl(Of NumericUpDown)("NumericUpDownTimes").Value = 1
            Dim faceOn = IO.Path.Combine(Driver.Temp, "face-on.bmp")
            Using bmp As New Bitmap(640, 480), g = Graphics.FromImage(bmp)
                g.Clear(Color.LightGray)
                ' A 7×7 grid of 28-pixel dots on a 50-pixel pitch spans x 156 to 484 and y 76 to
                ' 404. That centres it on (320, 240), face-on with no tilt.
                For k = 0 To 48
                    g.FillEllipse(Brushes.Black, 156 + 50 * (k Mod 7), 76 + 50 * (k \ 7), 28, 28)
                Next
                bmp.Save(faceOn)
            End Using
            ' The image is loaded straight into m_image, bypassing the camera.
            FVIL.File.Function.LoadImageFile(faceOn, d.Form.m_image, FVIL.PixelMode.Gray8)
            d.Click("ButtonRegistration_Click")
            Application.DoEvents()
            Assert.Equal("Error: F_ERR_CALIB_SHEETS_NOT_TILTED", d.Seen.Last())
            Assert.False(d.Ctl(Of Button)("ButtonExecute").Enabled)
        End Using
    End Sub

    ''' <summary>The mean distance of the circle centres from a line fitted to each grid row.</summary>
    Private Shared Function RowResidual(image As CFviImage) As Double
        ' The 49 points are taken seven to a row, row by row, as the Skip/Take below needs.
        Dim points = api.FindGrid(image.Pixels, 7), total = 0.0
        For row = 0 To 6
            Dim p = points.Skip(7 * row).Take(7).ToArray()
            Dim mx = p.Average(Function(q) q.x), my = p.Average(Function(q) q.y)
            ' Least-squares slope of the row: the sum of dx·dy divided by the sum of dx².
            Dim slope = p.Sum(Function(q) (q.x - mx) * (q.y - my)) / p.Sum(Function(q) (q.x - mx) ^ 2)
            ' Perpendicular distance of each centre from the fitted line: |dy − slope·dx| / √(1 +
            ' slope²).
            total += p.Sum(Function(q) Math.Abs(q.y - my - slope * (q.x - mx))) / Math.Sqrt(1 + slope * slope)
        Next
        ' Dividing by 49 gives the mean over every point, not over rows.
        Return total / 49
    End Function

    <Theory, InlineData(0), InlineData(1), InlineData(2)>
    Public Sub TheCorrectionStraightensTheRows(samplingMode As Integer)
        Using d = Calibrated()
            d.Ctl(Of ComboBox)("ComboBoxSamplingMode").SelectedIndex = samplingMode
            d.Click("ComboBoxSamplingMode_SelectionChangeCommitted")
            ' After the six grabs in Calibrated, this seventh grab wraps back to image0.
            d.Click("ButtonGrabOne_Click")
            d.Click("ButtonExecute_Click")
            Assert.Same(d.Form.m_dstimage, d.View.Image)
            ' The correction must cut the row residual to under a quarter of the uncorrected one.
            Assert.True(RowResidual(d.Form.m_dstimage) < RowResidual(d.Form.m_image) / 4)
        End Using
    End Sub

    <Fact>
    Public Sub AutoExecuteRegistersTheFiveImagesAndCorrectsImage0()
        Using d As New Driver
            ' a manual set still in progress gives way to the run's own set
            FVIL.File.Function.LoadImageFile(IO.Path.Combine(Driver.Here, "image3.bmp"), d.Form.m_image, FVIL.PixelMode.Gray8)
            d.Click("ButtonRegistration_Click")
            d.Click("ButtonAutoExecute_Click")
            Application.DoEvents()
            Assert.Equal("Information: 歪み補正を実行します。", d.Seen.Last())
            ' The run finishes on image0, the image it corrects.
            Assert.Equal(Driver.Image("image0.bmp").Pixels.Bytes, d.Form.m_image.Pixels.Bytes)
            Assert.Same(d.Form.m_dstimage, d.View.Image)
            Assert.True(RowResidual(d.Form.m_dstimage) < RowResidual(d.Form.m_image) / 4)
        End Using
    End Sub
End Class
