' The range form's keys: F3 中止, F1 終了, Shift+F1 担当者; and its check boxes.
Public Class 範囲Tests
    Inherits ProgramTest

    <Fact>
    Public Sub F3_StartsNewEntry()
        Start(Sub()
                  Dim f = Range()
                  ' F3 starts disabled while the dates hold their start values and becomes enabled
                  ' once both date fields are edited.
                  Assert.False(OnUI(f, Function() Key(f, 3).Enabled))
                  OnUI(f, Sub() f.txt日付From.Text = "2020/01/01")
                  OnUI(f, Sub() f.txt日付To.Text = "2020/12/31")
                  Assert.True(OnUI(f, Function() Key(f, 3).Enabled))
                  ' Pressing F3 puts the dates back to today and 9999/99/99, disables F3 again and
                  ' leaves F12 enabled.
                  Press(f, 3)
                  Assert.Equal(Now.ToString("yyyy/MM/dd") & "-9999/99/99", OnUI(f, Function() f.txt日付From.Text & "-" & f.txt日付To.Text))
                  Assert.Equal("False True", OnUI(f, Function() Key(f, 3).Enabled & " " & Key(f, 12).Enabled))
                  Press(f, 1)
              End Sub)
    End Sub

    <Fact>
    Public Sub F1_SavesOperatorLevelAndCsvPath_NextStartShowsThem()
        ' The settings file is edited before the program starts, so the level and CSV path given
        ' here are the values that run loads.
        EditXml(SettingsFile, Sub(root)
                                  root.Element("Xml担当Level").Value = "3"
                                  root.Element("XmlCSV_WRITE_PATHLast").Value = "/tmp/csv"
                              End Sub)
        Start(Sub()
                  Dim f = Range()
                  Press(f, 13)
                  ' Key 13 is Shift+F1, and answering the 担当者 prompt with 7 sets the operator,
                  ' which is saved zero-padded to five digits as 00007.
                  Answer("担当者", "OK", "7")
                  Press(f, 1)
              End Sub)
        ' Only the operator changed during the run, so level 3 and the CSV path coming back as
        ' written show that F1 writes the loaded values back unchanged.
        Assert.Equal({"00007", "3", "/tmp/csv"}, {Setting("Xml担当者"), Setting("Xml担当Level"), Setting("XmlCSV_WRITE_PATHLast")})
        Start(Sub()
                  Dim f = Range()
                  ' The second start reads the saved operator and shows it in header field 8.
                  Assert.Equal("00007", Header(f, 8))
                  Press(f, 1)
              End Sub)
    End Sub

    <Fact>
    Public Sub ShiftF1_TakesOnlyANumber()
        Start(Sub()
                  Dim f = Range()
                  ' The empty and non-numeric answers leave the operator as it was, so only 123 is
                  ' taken and the header ends at 00123.
                  For Each typed In {"", "abc", "123"}
                      Press(f, 13)
                      Answer("担当者", "OK", typed)
                  Next
                  Assert.Equal("00123", Header(f, 8))
                  Press(f, 13)
                  ' A non-number after a valid entry also changes nothing: the header keeps 00123
                  ' and glngIni担当者 keeps 123.
                  Answer("担当者", "OK", "x")
                  Assert.Equal("00123 123", OnUI(f, Function() Header(f, 8) & " " & f.glngIni担当者))
                  Press(f, 1)
              End Sub)
    End Sub

    <Fact>
    Public Sub CheckBoxes_ColourAndHideAsClicked()
        Start(Sub()
                  Dim f = Range()
                  ' Toggling Checked on the UI thread raises the box's change event, as a user
                  ' click would.
                  Dim click = Sub(box As CheckBox) OnUI(f, Sub() box.Checked = Not box.Checked)
                  Dim colours = Function() OnUI(f, Function() String.Join(" ", {f.chk1_1, f.chk2_1, f.chk3_1}.Select(Function(b) b.ForeColor.Name)))
                  Assert.Equal("Silver Silver Silver", colours())
                  click(f.chk1_1) : click(f.chk2_1) : click(f.chk3_1)
                  ' Unchecked boxes show Silver; once checked, 1_1 and 3_1 turn Blue while 2_1
                  ' turns Green.
                  Assert.Equal("Blue Green Blue", colours())

                  ' Renders row 2 as one character per box: V is checked, v is shown but
                  ' unchecked, and - is hidden.
                  Dim shown = Function() OnUI(f, Function() String.Join("", {f.chk2_1, f.chk2_2, f.chk2_3, f.chk2_4, f.chk2_5, f.chk2_6, f.chk2_7, f.chk2_8}.Select(Function(b) If(b.Visible, If(b.Checked, "V", "v"), "-"))))
                  click(f.chk2_2)
                  click(f.chk1_2)
                  ' Checking 1_2 hides its row-2 partner 2_2, while 2_8 stays hidden throughout.
                  Assert.Equal("V-vvvvv-", shown())
                  click(f.chk1_2)
                  ' Unchecking 1_2 shows 2_2 again, but unchecked, so hiding the box also cleared
                  ' the check set just before.
                  Assert.Equal("Vvvvvvv-", shown())
                  click(f.chk1_8)
                  ' Checking 1_8 leaves only 2_5 and 2_6 visible and hides 2_1 even though it was
                  ' checked.
                  Assert.Equal("----vv--", shown())
                  click(f.chk1_8)
                  ' Unchecking 1_8 shows 2_1 through 2_7 again, all unchecked, including 2_1.
                  Assert.Equal("vvvvvvv-", shown())
                  Press(f, 1)
              End Sub)
    End Sub

    <Fact>
    Public Sub CheckBoxes_InitialStatesFromDefinitionRowsCAndD()
        ' A first run with no definition file writes one, which is then edited below.
        Start(Sub() Press(Range(), 1))
        EditXml(DefinitionFile, Sub(root)
                                    ' The 1s in row C line up with 1_1, 1_8 and 3_1 being checked,
                                    ' and the single 1 in row D lines up with 2_5.
                                    root.Element("Xml帳票ヘッダーC").Value = "対象有効,1,0,0,0,0,0,0,1,1,,,,,,,,,,,,,,,,,,,,,,,,,,"
                                    root.Element("Xml帳票ヘッダーD").Value = "設定有効,0,0,0,0,1,0,0,0,,,,,,,,,,,,,,,,,,,,,,,,,,,"
                                End Sub)
        Start(Sub()
                  Dim f = Range()
                  ' Checked boxes report their colour, and 2_1 is hidden because 1_8 starts
                  ' checked, as in the click test.
                  Assert.Equal("Blue Blue Green Blue False", OnUI(f, Function() String.Join(" ", {f.chk1_1, f.chk1_8, f.chk2_5, f.chk3_1}.Select(Function(b) If(b.Checked, b.ForeColor.Name, "-"))) & " " & f.chk2_1.Visible))
                  Press(f, 1)
              End Sub)
    End Sub
End Class
