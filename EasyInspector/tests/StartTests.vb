Imports System.IO
Imports EasyInspector
Imports Xunit

Public Class StartTests

    <Fact>
    Public Sub StartsWithoutKeyIntoNoCameraModeAndKeepsSettingsOnClosing()
        TestApp.Ui(Sub()
                       Dim root As String = TestApp.NewAppRoot(TestApp.NoCameraSettings())
                       Dim main As FrmMain = TestApp.StartProgram(root)

                       ' No licence key: the program took its no-key path (warning, then going on).
                       Assert.True(main.HaspCheckEnabled)
                       Assert.True(main.Visible)
                       Assert.True(EasyInspector.My.MyProject.Forms.FrmNoCamMode.Visible)
                       ' Both paths have their slashes turned into backslashes, so only the folder
                       ' counts, not how its separators are written.
                       Assert.Equal(Path.Combine(root, "SetupFiles", "Defaults").Replace("/", "\"), main.txtWakuFolder.Text.Replace("/", "\"))
                       Assert.Equal("sample.JPG", main.txtMasterGazou.Text)
                       Assert.Equal(1, InspectionEngine.InspectionParamsList.Length)

                       ' The value is changed on the settings form, so the save that closing does
                       ' can be read back below.
                       EasyInspector.My.MyProject.Forms.FrmSettings.nudTableMax.Value = 777
                       TestApp.CloseProgram()
                       ' Lowercasing the file makes the check pass however the element name is
                       ' cased.
                       Assert.Contains("<nudtablemax>777</nudtablemax>", File.ReadAllText(Path.Combine(root, "SetupFiles", "init_com.xml")).ToLower())

                       ' StartProgram clears the My.Forms default instances and InspectionEngine's
                       ' shared settings first, so 777 can only come from init_com.xml.
                       Dim again As FrmMain = TestApp.StartProgram(root)
                       ' NumericUpDown.Value is Decimal, hence 777D.
                       Assert.Equal(777D, EasyInspector.My.MyProject.Forms.FrmSettings.nudTableMax.Value)
                       TestApp.CloseProgram()
                   End Sub)
    End Sub

End Class
