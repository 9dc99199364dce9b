Imports System.Xml.Linq

' The start in screen mode and the screen-definition file.
Public Class 起動Tests
    Inherits ProgramTest

    <Fact>
    Public Sub Start_ShowsHeaderKeysAndDates_F1Ends()
        Start(Sub()
                  Dim f = Range()
                  ' Header fields 0, 1, 2, 4, 6 and 8 hold the title, the program id, the version,
                  ' two fields showing 1, and the operator 00042.
                  Assert.Equal({"商品範囲明細再設定", "H1115MT", "Ver " & f.ProductVersion, "1", "1", "00042"},
                               {0, 1, 2, 4, 6, 8}.Select(Function(n) Header(f, n)))
                  ' Captions put a line break between key and label; index 13 carries the 担当者
                  ' caption and index 17 the 設定 caption.
                  Assert.Equal({"F1|終了", "F3|中止", "F1 |担当者", "F5 |設定", "F12|実行"},
                               {1, 3, 13, 17, 12}.Select(Function(n) OnUI(f, Function() If(Key(f, n).Visible, Key(f, n).Text.Replace(vbCrLf, "|"), ""))))
                  Assert.True(OnUI(f, Function() Key(f, 12).Enabled))
                  Assert.Equal(Now.ToString("yyyy/MM/dd") & "-9999/99/99", OnUI(f, Function() f.txt日付From.Text & "-" & f.txt日付To.Text))
                  ' Focus starts in the first store field.
                  Assert.Equal("txt店舗From", OnUI(f, Function() f.ActiveControl.Name))
                  Press(f, 1)
              End Sub)
        ' After F1 the global range-form reference is cleared.
        Assert.Null(H1115MT.gFrmプリント範囲)
    End Sub

    <Fact>
    Public Sub DefinitionFile_WrittenWhenMissing_ReadWhenPresent()
        ' Starting and ending once with no definition file writes the default one.
        Start(Sub() Press(Range(), 1))
        Dim definition = XDocument.Load(DefinitionFile)
        ' The file declares shift_jis, the same encoding these tests use to write it.
        Assert.Equal("shift_jis", definition.Declaration.Encoding.ToLower())
        Assert.StartsWith("Dummy,店舗コード*:      ,0001,000,0220,0250,", definition.Root.Element("Xml店舗").Value)

        EditXml(DefinitionFile, Sub(root)
                                    ' The new label text and last two numbers take effect as the
                                    ' store label and the box position (300,120) on the next
                                    ' start.
                                    root.Element("Xml店舗").Value = root.Element("Xml店舗").Value.Replace("店舗コード*:      ,0001,000,0220,0250", "店番*:,0001,000,0300,0120")
                                    ' Changing 0001 to 0000 in the 部門 row hides its field, and the
                                    ' printer value shows in header field 11.
                                    root.Element("Xml部門").Value = root.Element("Xml部門").Value.Replace(",0001,000,", ",0000,000,")
                                    root.Element("Xmlプリンター").Value = "LBP-1"
                                End Sub)
        Start(Sub()
                  Dim f = Range()
                  Assert.Equal("店番*:", OnUI(f, Function() f.lbl店舗.Text))
                  Assert.Equal(New Point(300, 120), OnUI(f, Function() f.txt店舗From.Location))
                  Assert.False(OnUI(f, Function() f.txt部門From.Visible))
                  Assert.Equal("LBP-1", Header(f, 11))
                  Press(f, 1)
              End Sub)
    End Sub

    <Fact>
    Public Sub DefinitionFile_Unreadable_ShowsMessage9090AndCloses()
        ' The document holds only a short 店舗 row, so the program cannot read its definition from
        ' it.
        Dim broken = "<?xml version=""1.0""?><XmlData><Xml店舗>Dummy,店舗</Xml店舗></XmlData>"
        IO.File.WriteAllText(DefinitionFile, broken, Shift_JIS)
        Start(Sub()
                  ' The ?. operator lets WaitFor keep polling while the shared DB object is still
                  ' Nothing.
                  Dim message = WaitFor(Function() H1115MT.gobjCommDB?.mstrMsg_1)
                  Assert.Equal("画面定義ファイルを読み込めませんでした。処理を終了します。", message)
                  Answer("H1115MT", "OK")
              End Sub)
        ' A failed read leaves the file as it was instead of rewriting the defaults.
        Assert.Equal(broken, IO.File.ReadAllText(DefinitionFile, Shift_JIS))
    End Sub
End Class
