Imports System.Threading
Imports System.Xml.Linq
Imports Npgsql

' Runs the program as its user does (Sub Main in-process, or the exe with a batch argument), answers
' its dialogs and reads what it shows; seeds and reads the database.
Public Module Drive
    Public ReadOnly AppDir As String = IO.Path.GetDirectoryName(GetType(H1115MT.clsCommDB).Assembly.Location)
    Public ReadOnly Shift_JIS As Text.Encoding = Text.Encoding.GetEncoding("Shift_JIS")
    Public ReadOnly SettingsFile As String = IO.Path.Combine(AppDir, "INI", "H1115MT_初期設定.xml")
    Public ReadOnly DefinitionFile As String = IO.Path.Combine(AppDir, "INI", "H1115MT_顧客ポイント失効処理.xml")
    Public ReadOnly Today As Integer = Day(Now)

    Public Function Day(ByVal dtm As Date) As Integer
        Return CInt(dtm.ToString("yyyyMMdd"))
    End Function

    ' Sub Main on a thread of its own; steps() runs on the test's thread while the program runs.
    Public Sub Start(ByVal steps As Action)
        Dim err As Exception = Nothing
        Dim t As New Thread(Sub()
                                Try
                                    H1115MT.Main()
                                Catch ex As Exception
                                    err = ex
                                End Try
                            End Sub)
        t.SetApartmentState(ApartmentState.STA)
        t.Start()
        Try
            steps()
            Assert.True(t.Join(20000), "the program did not end")
        Finally
            If t.IsAlive Then t.Abort()
            If err IsNot Nothing Then Console.WriteLine(err)
        End Try
        If err IsNot Nothing Then Throw New Exception("the program failed", err)
    End Sub

    Public Function WaitFor(Of T)(ByVal probe As Func(Of T)) As T
        Dim sw = Stopwatch.StartNew()
        Do
            Dim value = probe()
            If value IsNot Nothing AndAlso Not value.Equals(False) Then Return value
            Assert.True(sw.ElapsedMilliseconds < 20000, "timed out waiting")
            Thread.Sleep(100)
        Loop
    End Function

    ' The range form once it is shown and has started its entry.
    Public Function Range() As H1115MT.Frmプリント範囲
        Return WaitFor(Function() If(H1115MT.gFrmプリント範囲 IsNot Nothing AndAlso H1115MT.gFrmプリント範囲.Visible _
                                     AndAlso H1115MT.gFrmプリント範囲.Fkey(12), H1115MT.gFrmプリント範囲, Nothing))
    End Function

    Public Function OnUI(Of T)(ByVal f As Form, ByVal read As Func(Of T)) As T
        Return CType(f.Invoke(read), T)
    End Function

    Public Sub OnUI(ByVal f As Form, ByVal act As Action)
        f.Invoke(act)
    End Sub

    Public Function Key(ByVal f As H1115MT.Frmプリント範囲, ByVal n As Integer) As Button
        Return CType(f.CntFP.Controls("btnF" & n), Button)
    End Function

    ' Clicks the key's button; the program goes on without waiting, as after a real click.
    Public Sub Press(ByVal f As H1115MT.Frmプリント範囲, ByVal n As Integer)
        f.BeginInvoke(New Action(Sub() Key(f, n).PerformClick()))
    End Sub

    Public Function Header(ByVal f As H1115MT.Frmプリント範囲, ByVal n As Integer) As String
        Return OnUI(f, Function() f.CntHP.Controls("lblHP" & n).Text)
    End Function

    Public Function Status(ByVal f As H1115MT.Frmプリント範囲) As String
        Return OnUI(f, Function() f.CntFP.Controls("lblMsg").Text)
    End Function

    ' Waits for a dialog with the caption, types the answer where it asks for one, clicks the button.
    Public Sub Answer(ByVal caption As String, ByVal button As String, Optional ByVal typed As String = Nothing)
        Dim dialog = WaitFor(Function() OpenDialog(caption))
        dialog.Invoke(New Action(Sub()
                                     Dim controls = dialog.Controls.Cast(Of Control).ToList()
                                     If typed IsNot Nothing Then controls.OfType(Of TextBox).Single().Text = typed
                                     dialog.BeginInvoke(New Action(Sub() controls.OfType(Of Button).Single(Function(b) b.Text = button).PerformClick()))
                                 End Sub))
        WaitFor(Function() dialog.IsDisposed OrElse Not dialog.Visible)
    End Sub

    Private Function OpenDialog(ByVal caption As String) As Form
        Try
            Return Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(d) d.Modal AndAlso d.Visible AndAlso d.Text = caption)
        Catch ex As InvalidOperationException
            Return Nothing  ' the list changed while it was read
        End Try
    End Function

    Public Function Setting(ByVal name As String) As String
        Return XDocument.Load(SettingsFile).Root.Element(name).Value
    End Function

    ' Rewrites elements of a Shift_JIS XML file of the program, as a user editing it would.
    Public Sub EditXml(ByVal file As String, ByVal edit As Action(Of XElement))
        Dim document = XDocument.Load(file)
        edit(document.Root)
        document.Save(file)
    End Sub

    Public Function Log(ByVal dir As String) As String
        Dim file = IO.Path.Combine(dir, "H1115MT.log")
        Return If(IO.File.Exists(file), IO.File.ReadAllText(file, Shift_JIS), "")
    End Function

    Public Function Sql(ByVal text As String, ParamArray values() As Object) As DataTable
        Using cnn As New NpgsqlConnection(Setting("XmlDB接続"))
            cnn.Open()
            Dim cmd As New NpgsqlCommand(text, cnn)
            For i = 0 To values.Length - 1
                cmd.Parameters.AddWithValue("p" & i, values(i))
            Next
            Dim table As New DataTable
            table.Load(cmd.ExecuteReader())
            Return table
        End Using
    End Function

    ' Empties both tables and writes customers: {KAISYA, CCD, POINT, UDATE, PDATE, YUKODATE, DELDATE}.
    Public Sub Seed(ParamArray rows()() As Integer)
        Sql("DELETE FROM KMF; DELETE FROM KMF_POINT_HIST")
        For Each row In rows
            Sql("INSERT INTO KMF (KAISYA, CCD, POINT, UDATE, PDATE, YUKODATE, DELDATE) VALUES (@p0, @p1, @p2, @p3, @p4, @p5, @p6)", row.Cast(Of Object).ToArray())
        Next
    End Sub

    ' Each row as its values joined by commas.
    Public Function Rows(ByVal text As String, ParamArray values() As Object) As String()
        Return Sql(text, values).Rows.Cast(Of DataRow).Select(Function(r) String.Join(",", r.ItemArray)).ToArray()
    End Function

    Public Function Points() As String
        Return String.Join(" ", Rows("SELECT CCD, POINT FROM KMF ORDER BY KAISYA, CCD"))
    End Function

    ' Runs the exe with its batch argument in a copy of the program folder whose settings take the
    ' expiry years and basis given; returns its log and removes the copy.
    Public Function RunBatch(ByVal arg As String, Optional ByVal years As Integer = 2, Optional ByVal basis As Integer = 0) As String
        Dim dir = IO.Path.Combine(IO.Path.GetTempPath(), "H1115MT-" & Guid.NewGuid().ToString("N"))
        For Each file In IO.Directory.GetFiles(AppDir, "*", IO.SearchOption.AllDirectories).Where(Function(p) Not p.EndsWith(".log"))
            Dim target = IO.Path.Combine(dir, file.Substring(AppDir.Length + 1))
            IO.Directory.CreateDirectory(IO.Path.GetDirectoryName(target))
            IO.File.Copy(file, target)
        Next
        EditXml(IO.Path.Combine(dir, "INI", "H1115MT_初期設定.xml"), Sub(root)
                                                                      root.Element("Xml失効年数").Value = years.ToString()
                                                                      root.Element("Xml有効期限基準").Value = basis.ToString()
                                                                  End Sub)
        Dim info As New ProcessStartInfo("mono", "H1115MT.exe " & arg) With {.WorkingDirectory = dir, .UseShellExecute = False}
        info.EnvironmentVariables("MONO_IOMAP") = "all"
        Try
            Using p = Process.Start(info)
                Dim ended = p.WaitForExit(60000)
                If Not ended Then p.Kill()
                Assert.True(ended, "the batch did not end")
            End Using
            Return Log(dir)
        Finally
            IO.Directory.Delete(dir, True)
        End Try
    End Function
End Module

' A test that starts the program in-process: the settings are put back and the definition file
' removed afterwards, so each test starts from the shipped files.
Public MustInherit Class ProgramTest
    Implements IDisposable
    Private ReadOnly mbytSettings As Byte() = IO.File.ReadAllBytes(SettingsFile)

    Protected Sub New()
        IO.File.Delete(DefinitionFile)
        IO.File.Delete(IO.Path.Combine(AppDir, "H1115MT.log"))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        IO.File.WriteAllBytes(SettingsFile, mbytSettings)
        IO.File.Delete(DefinitionFile)
    End Sub
End Class
