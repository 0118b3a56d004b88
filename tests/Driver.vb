Imports System.Reflection
Imports FVIL.Data

''' <summary>
''' Drives the main form through its own handlers, behind the licence dialog, and answers each modal
''' form they open with the next queued answer, or else by closing it.
''' </summary>
Friend Class Driver
    Implements IDisposable

    Public Shared ReadOnly Here As String = AppDomain.CurrentDomain.BaseDirectory
    Public Shared ReadOnly Temp As String = IO.Directory.CreateDirectory(IO.Path.Combine(IO.Path.GetTempPath(), Guid.NewGuid().ToString("N"))).FullName
    Public ReadOnly Form As New Calibration_Sample.Form_Calibration_SAMPLE
    ''' <summary>The caption and text of each modal form answered.</summary>
    Public ReadOnly Seen As New List(Of String)
    Public ReadOnly Answers As New Queue(Of Action(Of Form))
    Private ReadOnly m_timer As New Timer With {.Interval = 50}
    Private ReadOnly m_answered As New HashSet(Of Form)

    Public Sub New(Optional load As Boolean = True)
        AddHandler m_timer.Tick, AddressOf Answer
        m_timer.Start()
        If load Then
            Dim unused = Form.Handle
            Click("FormMainLoad")
        End If
    End Sub

    Private Sub Answer(sender As Object, e As EventArgs)
        m_answered.RemoveWhere(Function(f) Not f.Visible)
        For Each f In Application.OpenForms.Cast(Of Form).ToList()
            If f.Modal AndAlso f.Visible AndAlso m_answered.Add(f) Then
                Seen.Add(f.Text & ": " & CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)?.GetValue(f)))
                ' Answered after the tick returns, so that a form the answer opens is answered too.
                f.BeginInvoke(If(Answers.Count > 0, Answers.Dequeue(), Sub(x As Form) x.DialogResult = DialogResult.Cancel), f)
            End If
        Next
    End Sub

    Public Function Invoke(name As String, ParamArray args As Object()) As Object
        Return Form.GetType().GetMethod(name, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(Form, args)
    End Function

    ''' <summary>Runs the form's handler of that name as its event would.</summary>
    Public Sub Click(handler As String)
        Invoke(handler, Form, EventArgs.Empty)
    End Sub

    Public Shared Function Ctl(Of T As Control)(owner As Control, name As String) As T
        Return DirectCast(owner.Controls.Find(name, True).Single(), T)
    End Function

    Public Function Ctl(Of T As Control)(name As String) As T
        Return Ctl(Of T)(Form, name)
    End Function

    Public ReadOnly Property View As FVIL.Forms.CFviImageView
        Get
            Return Ctl(Of FVIL.Forms.CFviImageView)("CFviImageView1")
        End Get
    End Property

    ''' <summary>The answer to a file dialog: the path typed as the file name, then Open or Save.</summary>
    Public Shared Function FileName(path As String) As Action(Of Form)
        Return Sub(f)
                   ' Mono's dialog makes thumbnails of the images in its folder on a thread that waits
                   ' for this one; closing it before they are made hangs.
                   Dim until = Date.Now.AddSeconds(1)
                   While Date.Now < until
                       Application.DoEvents()
                       Threading.Thread.Sleep(20)
                   End While
                   f.Controls.OfType(Of ComboBox).Single(Function(c) c.GetType() Is GetType(ComboBox) AndAlso c.DropDownStyle = ComboBoxStyle.DropDown).Text = path
                   f.Controls.OfType(Of Button).Single(Function(b) b.Text = "Open" OrElse b.Text = "Save").PerformClick()
               End Sub
    End Function

    ''' <summary>Chooses, in the form's camera dialog, an ini for a camera of that type that hands out those images.</summary>
    Public Sub ChooseCamera(type As String, ParamArray images As String())
        Dim ini = IO.Path.Combine(Temp, Guid.NewGuid().ToString("N") & ".ini")
        IO.File.WriteAllLines(ini, {"DeviceType=" & type, "Trigger=1", "ExposureTime=2500"}.Concat(images.Select(Function(i) "Image=" & IO.Path.Combine(Here, i))))
        Answers.Enqueue(Sub(f)
                            Ctl(Of TextBox)(f, "TextBoxIniFile").Text = ini
                            Ctl(Of Button)(f, "ButtonOK").PerformClick()
                        End Sub)
        Invoke("fnSetIniFile")
    End Sub

    Public Shared Function Image(path As String) As CFviImage
        Dim result As New CFviImage
        FVIL.File.Function.LoadImageFile(IO.Path.Combine(Here, path), result, FVIL.PixelMode.Gray8)
        Return result
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        m_timer.Dispose()
        Form.Dispose()
    End Sub
End Class
