Imports System.Drawing
Imports System.Windows.Forms
Imports EasyInspector
Imports Xunit

''' <summary>The program started once, in no-camera mode, for the event handler tests.</summary>
Public Class EventProgram
    Implements IDisposable
    ''' <summary>
    ''' Set once by the constructor and shared, through the fixture, by every test in EventTests.
    ''' </summary>
    Public Main As FrmMain

    ''' <summary>
    ''' xUnit builds this class fixture once for EventTests, so the program starts only once on the
    ''' UI thread for all of its tests.
    ''' </summary>
    Public Sub New()
        TestApp.Ui(Sub() Main = TestApp.StartProgram(TestApp.NewAppRoot(TestApp.NoCameraSettings())))
    End Sub

    ''' <summary>
    ''' Runs after the last test of the class and closes the program on the UI thread.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        TestApp.Ui(Sub() TestApp.CloseProgram())
    End Sub
End Class

''' <summary>FrmMain's handlers as the controls' events reach them.</summary>
Public Class EventTests
    Implements IClassFixture(Of EventProgram)

    ''' <summary>
    ''' All tests share this one window, so a test that changes frames or limits leaves them changed
    ''' for later tests unless it restores them.
    ''' </summary>
    Private ReadOnly main As FrmMain

    Public Sub New(ByVal fixture As EventProgram)
        main = fixture.Main
    End Sub

    ''' <summary>Raises box's Validating event as leaving the box does; False when a handler cancels.</summary>
    Private Function Validates(ByVal box As Control, ByVal text As String) As Boolean
        ' Text is set first so the handlers check the new value.
        box.Text = text
        Dim e As New System.ComponentModel.CancelEventArgs()
        ' Calling the protected OnValidating through reflection raises Validating without moving
        ' focus, and a handler refuses by setting Cancel.
        GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(box, {e})
        Return Not e.Cancel
    End Function

    <Fact>
    Public Sub ProfileLimitBoxesRefuseBadValues()
        TestApp.Ui(Sub()
                       ' The lower count accepts only whole numbers. The percentage accepts
                       ' decimals but nothing above 100.
                       Assert.False(Validates(main.pr_txtCountsL, "2.5"))
                       Assert.False(Validates(main.pr_txtCountsL, "abc"))
                       Assert.True(Validates(main.pr_txtCountsL, "3"))
                       Assert.False(Validates(main.pr_txtT_perc, "101"))
                       Assert.True(Validates(main.pr_txtT_perc, "50.5"))
                   End Sub)
    End Sub

    <Fact>
    Public Sub GaugeLimitStoresIntoTheEditedFrame()
        TestApp.Ui(Sub()
                       main.gau_nudJudgMax.Value = 77
                       ' The frame number box is 1-based, so the edited frame is at list index
                       ' Value - 1.
                       Assert.Equal(77D, InspectionEngine.InspectionParamsList(CInt(main.nudKensaWakuBangou.Value) - 1).gau_nudjudgmax)
                   End Sub)
    End Sub

    <Fact>
    Public Sub ColourBoxesSetTheSpecifiedColour()
        TestApp.Ui(Sub()
                       main.nudColorSpecify_Red.Value = 10
                       main.nudColorSpecify_Green.Value = 20
                       main.nudColorSpecify_Blue.Value = 30
                       ' Comparing ARGB values, not Color objects, keeps the named or unnamed
                       ' state of a Color from affecting the result.
                       Assert.Equal(Color.FromArgb(10, 20, 30).ToArgb(), main.pctColorPicker.BackColor.ToArgb())
                   End Sub)
    End Sub

    <Fact>
    Public Sub SubstringFromAndToLimitEachOtherWithoutFocus()
        TestApp.Ui(Sub()
                       main.cr_nudSubStringStart.Value = 4
                       main.cr_nudSubStringEnd.Value = 6
                       ' Each box bounds the other: the start becomes the end's minimum and the
                       ' end becomes the start's maximum.
                       Assert.Equal(4D, main.cr_nudSubStringEnd.Minimum)
                       Assert.Equal(6D, main.cr_nudSubStringStart.Maximum)
                   End Sub)
    End Sub

    <Fact>
    Public Sub EachMeasuringMethodCaptionDescribesTheMethodOfItsKey()
        TestApp.Ui(Sub()
                       Dim methods As frmMethod = EasyInspector.My.MyProject.Forms.frmMethod
                       methods.ItemName = "pxahb.bmp"
                       ' ItemName is set before Initform, which fills LV with items keyed by the
                       ' method's image file name.
                       methods.Initform()
                       Assert.StartsWith("X width", methods.LV.Items("pxahb.bmp").Text)
                       Assert.StartsWith("Y width", methods.LV.Items("pyavb.bmp").Text)
                       Assert.StartsWith("Angle: left edge", methods.LV.Items("a-alb.bmp").Text)
                       Assert.StartsWith("X position: left edge, outermost", methods.LV.Items("pxflb.bmp").Text)
                   End Sub)
    End Sub

    <Fact>
    Public Sub FrameNumberSelectsTheFrame()
        TestApp.Ui(Sub()
                       Dim xml As New System.Xml.Serialization.XmlSerializer(GetType(KensaPar))
                       Dim text As New IO.StringWriter()
                       xml.Serialize(text, InspectionEngine.InspectionParamsList(0))
                       ' The XML round trip gives a separate copy of the first frame, so renaming
                       ' it leaves frame 1 unchanged.
                       Dim second As KensaPar = CType(xml.Deserialize(New IO.StringReader(text.ToString())), KensaPar)
                       second.kensamei = "second frame"
                       InspectionEngine.InspectionParamsList = {InspectionEngine.InspectionParamsList(0), second}
                       ' Maximum is raised before Value because NumericUpDown throws when Value is
                       ' set above Maximum.
                       main.nudKensaWakuBangou.Maximum = 2
                       main.nudKensaWakuBangou.Value = 2
                       Assert.Equal("second frame", main.txtKensamei.Text)
                       main.nudKensaWakuBangou.Value = 1
                       Assert.NotEqual("second frame", main.txtKensamei.Text)
                       ' The single frame is restored before lowering Maximum, and Value is
                       ' already 1, so later tests find the one-frame state.
                       InspectionEngine.InspectionParamsList = {InspectionEngine.InspectionParamsList(0)}
                       main.nudKensaWakuBangou.Maximum = 1
                   End Sub)
    End Sub

End Class
