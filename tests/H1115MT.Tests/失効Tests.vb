' The expiry: F12 実行, a date already processed, the expiry rules, a failing step, the night batch.
Public Class 失効Tests
    Inherits ProgramTest

    ''' <summary>
    ''' Three years before today; used for every date of a customer who is meant to expire.
    ''' </summary>
    Private Shared ReadOnly Old As Integer = Day(Now.AddYears(-3))

    <Fact>
    Public Sub F12_NoChangesNothing_YesExpiresAndTotals()
        ' Customer 1 carries Old in all three dates; customer 2 is current, with a validity date
        ' far ahead.
        Seed({1, 1, 100, Old, Old, Old, 0}, {1, 2, 50, Today, Today, 20991231, 0})
        Start(Sub()
                  Dim f = Range()
                  Press(f, 12)
                  ' Answering No must leave both balances unchanged.
                  Answer("確認", "No")
                  Assert.Equal("1,100 2,50", OnUI(f, Function() Points()))
                  Press(f, 12)
                  Answer("確認", "Yes")
                  Assert.Equal("全ての顧客ポイント失効処理が正常に終了しました。", Status(f))
                  ' Each test presses F1 last so the program ends and Start's wait for the thread
                  ' can succeed.
                  Press(f, 1)
              End Sub)
        Assert.Equal("1,0 2,50", Points())
        ' The expired customer also records the processing date, a terminal number and the program
        ' id.
        Assert.Equal({Today & ",42,H1115MT"}, Rows("SELECT KOSDATE, TNMTNO, PGMID FROM KMF WHERE CCD = 1"))
        ' Kind 1 holds customer 1's 100 expired points and kind 2 holds customer 2's 50
        ' still-valid points, both under today's date.
        Assert.Equal({"1,1,100,0", "2,0,0,50"}, Rows("SELECT KBN, CCD, SHIKKO_POINT, YUKO_POINT FROM KMF_POINT_HIST WHERE S_DATE = @p0 ORDER BY KBN", Today))
        Assert.Contains("ポイント失効履歴の登録に成功しました。　件数=1", Log(AppDir))
    End Sub

    <Fact>
    Public Sub F12_DateAlreadyProcessed_IsRefused()
        Seed({1, 1, 100, Old, Old, Old, 0})
        ' A history row already dated today makes today a date that has been processed.
        Sql("INSERT INTO KMF_POINT_HIST VALUES (1, @p0, 2, 0, 0, 100, 0, 0, 0, @p0, 0, 0, @p0, 0, 42, 'H1115MT')", Today)
        Start(Sub()
                  Dim f = Range()
                  Press(f, 12)
                  Answer("確認", "Yes")
                  Assert.Equal("処理日 " & Today & " は処理済みです。処理を中止します。", Status(f))
                  Press(f, 1)
              End Sub)
        Assert.Equal("1,100", Points())
        ' Only the seeded row remains, so nothing new was written.
        Assert.Single(Rows("SELECT * FROM KMF_POINT_HIST"))
    End Sub

    ' Customers {KAISYA, CCD, POINT, UDATE, PDATE, YUKODATE, DELDATE} against the processing date
    ' of today: the expired ones under each number of years and basis.
    <Theory>
    <InlineData(0, 0, "1")>
    <InlineData(2, 0, "5 6")>
    <InlineData(2, 1, "4")>
    <InlineData(2, 2, "3 6")>
    <InlineData(2, 3, "1")>
    Public Sub Batch_ExpiresByTheRules(ByVal years As Integer, ByVal basis As Integer, ByVal expired As String)
        ' exact is two years ago to the day and past is one day earlier, so the rows test each
        ' date right at the limit and just beyond it.
        Dim exact = Day(Now.AddYears(-2))
        Dim past = Day(Now.AddYears(-2).AddDays(-1))
        ' Customers 2, 7, 8 and 9 expire in none of the five cases; customer 1, valid until
        ' yesterday, expires only with years 0 and with basis 3.
        Seed({1, 1, 10, Today, Today, Day(Now.AddDays(-1)), 0},
             {1, 2, 20, Today, Today, Today, 0},
             {1, 3, 30, 0, 0, 0, 0},
             {1, 4, 40, exact, past, 0, 0},
             {1, 5, 50, past, exact, 0, 0},
             {1, 6, 60, past, 0, 0, 0},
             {1, 7, 0, past, past, past, 0},
             {1, 8, 80, past, past, past, past},
             {2, 9, 90, past, past, past, 0})
        ' RunBatch runs the exe with argument 1 in a copied folder whose settings carry the given
        ' years and basis.
        RunBatch("1", years, basis)
        ' Also requiring PGMID keeps customer 7, seeded with zero points, out of the list unless
        ' the program changed that row.
        Assert.Equal(expired, String.Join(" ", Rows("SELECT CCD FROM KMF WHERE POINT = 0 AND PGMID = 'H1115MT' ORDER BY CCD")))
        ' History rows of kind 1 must name exactly the same customers.
        Assert.Equal(expired, String.Join(" ", Rows("SELECT CCD FROM KMF_POINT_HIST WHERE KBN = 1 AND S_DATE = @p0 ORDER BY CCD", Today)))
    End Sub

    ' A step fails after the history insert (the update) or before anything is written (the
    ' existence check); the logged lines are separated by "|".
    <Theory>
    <InlineData("ALTER TABLE KMF DROP COLUMN KOSTIME", "ALTER TABLE KMF ADD COLUMN KOSTIME NUMERIC(6) DEFAULT 0 NOT NULL",
                "ポイント失効履歴の登録に成功しました。|H1115MT,SQLエラー,   UPDATE KMF")>
    <InlineData("ALTER TABLE KMF_POINT_HIST RENAME COLUMN S_DATE TO S_DATE_X", "ALTER TABLE KMF_POINT_HIST RENAME COLUMN S_DATE_X TO S_DATE",
                "H1115MT,SQLエラー, SELECT * FROM KMF_POINT_HIST")>
    Public Sub F12_FailingStep_RollsBackEveryStep(ByVal breakSql As String, ByVal restoreSql As String, ByVal logged As String)
        Seed({1, 1, 100, Old, Old, Old, 0})
        ' This breaks the schema for one step; the Finally block restores it so later tests see
        ' the tables whole.
        Sql(breakSql)
        Try
            Start(Sub()
                      Dim f = Range()
                      Press(f, 12)
                      Answer("確認", "Yes")
                      ' Two message boxes captioned with the program id are answered before the
                      ' status is read.
                      Answer("H1115MT", "OK")
                      Answer("H1115MT", "OK")
                      Assert.Equal("顧客ポイント失効処理は完了できませんでした。", Status(f))
                      Press(f, 1)
                  End Sub)
        Finally
            Sql(restoreSql)
        End Try
        ' Even in the first case, where the history insert succeeded, no history row remains, so
        ' that insert was rolled back along with the failed update.
        Assert.Equal("1,100", Points())
        Assert.Empty(Rows("SELECT * FROM KMF_POINT_HIST"))
        For Each line In logged.Split("|"c)
            Assert.Contains(line, Log(AppDir))
        Next
    End Sub

    ' Customer 1 is past two years from today only, customer 2 from yesterday too.
    <Theory>
    <InlineData("2", False)>
    <InlineData("3", True)>
    Public Sub Batch_ProcessingDateOfMode(ByVal mode As String, ByVal byNoon As Boolean)
        ' Expected processing date: mode 3 uses today from noon onward and yesterday before noon;
        ' mode 2 always uses yesterday.
        Dim processed = If(byNoon AndAlso Now.Hour >= 12, Today, Day(Now.AddDays(-1)))
        Seed({1, 1, 10, Day(Now.AddYears(-2).AddDays(-1)), 0, 0, 0}, {1, 2, 20, Day(Now.AddYears(-2).AddDays(-2)), 0, 0, 0})
        Dim logged = RunBatch(mode)
        ' With yesterday as the processing date, only customer 2, two days beyond the limit, is
        ' expected; with today, both customers are.
        Assert.Equal(If(processed = Today, "1 2", "2"), String.Join(" ", Rows("SELECT CCD FROM KMF_POINT_HIST WHERE KBN = 1 AND S_DATE = @p0 ORDER BY CCD", processed)))
        ' The log must show that the night batch mode ran.
        Assert.Contains("H1115MT,夜間バッチモードで顧客失効ポイントを行います。", logged)
    End Sub
End Class
