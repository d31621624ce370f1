Imports System.Reflection
Imports Mono.Data.Sqlite

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Each test starts FrmMain as the program does, in a program folder of its own, with the PDA
''' stand-in's folder inside it.
''' </summary>
Public Class FrmMainTests
    Implements IDisposable

    Private Const DONE_MESSAGE As String = "PC -> PDA 로 모든데이터가 전송 완료되었습니다." & vbNewLine & vbNewLine & "PDA를 PC에서 제거 후 사용하기 바랍니다."
    ''' <summary>
    ''' xUnit builds a new instance for each test, so each test gets its own random program folder,
    ''' with the device folder inside it.
    ''' </summary>
    Private ReadOnly m_strApp As String = Path.Combine(Path.GetTempPath(), Path.GetRandomFileName())
    Private ReadOnly m_strPda As String = Path.Combine(m_strApp, "pda")
    Private ReadOnly m_frm As FrmMain

    Public Sub New()
        Directory.CreateDirectory(Path.Combine(m_strApp, "DBS"))
        ' The blank lines are deliberate: the tests expect A001 and A002 to arrive but never A003,
        ' which comes after two blank lines in a row.
        File.WriteAllLines(Path.Combine(m_strApp, "sendsql.txt"), {
            "INSERT INTO ITEM (CODE, NAME, QTY) VALUES ('A001', '사과', 10)",
            "",
            "INSERT INTO ITEM (CODE, NAME, QTY) VALUES ('A002', 'Pear', 5)",
            "",
            "",
            "INSERT INTO ITEM (CODE, NAME, QTY) VALUES ('A003', 'Grape', 1)"})
        ' Both values must be set before the form is created, so that the program folder and the
        ' device root point into this test's folders.
        APP_Path = m_strApp
        Environment.SetEnvironmentVariable("PDA_ROOT", m_strPda)
        ' Uses the program's own start-up code to build the form, but Run is never called, so
        ' there is no message loop; the tests pump messages themselves.
        m_frm = New StartedApplication().CreateMainForm()
        m_frm.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        m_frm.Dispose()
        ' The recursive delete also removes the device folder and any backups.
        Directory.Delete(m_strApp, True)
    End Sub

    <Fact>
    Public Sub Start_ShowsTheWindowWithItsTitleAndArt()
        Assert.Equal("PC -> PDA 데이터 전송", m_frm.Text)
        Assert.NotNull(m_frm.PicArrow05.Image)
    End Sub

    <Fact>
    Public Sub Close_DisposesTheFormAndClosesTheConnection()
        ' Replaces the connection that was built for the real start-up folder and opens it, so
        ' closing it can be observed.
        conn = New System.Data.SqlServerCe.SqlCeConnection(connStr)
        conn.Open()

        m_frm.BtnClose.PerformClick()

        Assert.True(m_frm.IsDisposed)
        Assert.Equal(ConnectionState.Closed, conn.State)
    End Sub

    <Fact>
    Public Sub Transfer_BacksUpThePdaDatabaseAndCopiesTheNewOne()
        PutOnPda("Program Files\MJPDAL\MJPDAL.exe")
        PutOnPda("Program Files\MJPDAL\DBS\dbMain.sdf")
        Dim progress As New HashSet(Of Integer)
        Dim threads As New HashSet(Of Threading.Thread)
        ' The bar and the arrows change on the window's thread alone; once the timers are off, Mono's
        ' message box redraws the window that it disables from the transfer's thread.
        AddHandler m_frm.ProgressBar1.Invalidated, Sub() If m_frm.Timer2.Enabled Then threads.Add(Threading.Thread.CurrentThread)
        AddHandler m_frm.PicArrow05.VisibleChanged, Sub() threads.Add(Threading.Thread.CurrentThread)

        ' Sampling after each pumped round collects every bar value that the loop sees.
        Dim messages = Transfer(Sub() progress.Add(m_frm.ProgressBar1.Value))

        Assert.Equal({DONE_MESSAGE}, messages)
        Assert.Equal({"A001 사과 10", "A002 Pear 5"}, Rows("Program Files\MJPDAL\DBS\dbMain.sdf"))
        Dim backup = Assert.Single(Backups())
        Assert.Equal("old", File.ReadAllText(backup))
        ' The backup keeps the name dbMain_ with twelve digits added before the extension.
        Assert.Matches("dbMain_\d{12}\.sdf$", backup)
        ' More than two distinct values shows that the bar moved through steps in between, not
        ' just from start to finish.
        Assert.True(progress.Count > 2)
        Assert.Equal(100, m_frm.ProgressBar1.Value)
        Assert.True(m_frm.PicArrow01.Visible And m_frm.PicArrow03.Visible And m_frm.PicArrow05.Visible)
        ' A set holding only the test's thread shows that every recorded update ran on the
        ' window's thread.
        Assert.Equal({Threading.Thread.CurrentThread}, threads)
    End Sub

    <Fact>
    Public Sub Transfer_UsesTheKoreanFolderWhenTheProgramIsNotInProgramFiles()
        ' Only the database exists here, with no MJPDAL.exe under Program Files.
        PutOnPda("프로그램 파일\MJPDAL\DBS\dbMain.sdf")

        Assert.Equal({DONE_MESSAGE}, Transfer())

        Assert.Equal({"A001 사과 10", "A002 Pear 5"}, Rows("프로그램 파일\MJPDAL\DBS\dbMain.sdf"))
        Assert.Equal("old", File.ReadAllText(Assert.Single(Backups())))
    End Sub

    <Fact>
    Public Sub Transfer_StopsAtABadLineAndCopiesNothing()
        File.WriteAllLines(Path.Combine(m_strApp, "sendsql.txt"), {
            "INSERT INTO ITEM (CODE, NAME, QTY) VALUES ('A001', '사과', 10)",
            "",
            "INSERT INTO ITEM (CODE, NAME) VALUES ('A002')"})
        PutOnPda("Program Files\MJPDAL\MJPDAL.exe")
        PutOnPda("Program Files\MJPDAL\DBS\dbMain.sdf")

        ' The message names the bad line by its number, counting the blank line. The second
        ' message shows that nothing is copied after it.
        Assert.Equal({"3번째줄 쿼리오류!!!", "Insert Data 오류!!!"}, Transfer())

        Assert.Equal("old", File.ReadAllText(OnPda("Program Files\MJPDAL\DBS\dbMain.sdf")))
        ' Not even the backup folder is made, so Backups() could not be used here.
        Assert.False(Directory.Exists(Path.Combine(m_strApp, "DBS/PDA DB 백업")))
    End Sub

    <Fact>
    Public Sub Transfer_IgnoresStartWhileItRuns()
        PutOnPda("Program Files\MJPDAL\MJPDAL.exe")
        PutOnPda("Program Files\MJPDAL\DBS\dbMain.sdf")
        ' The first click starts the transfer, and the click inside Transfer arrives while it
        ' runs. One message and no duplicate rows show that the second click did nothing.
        m_frm.BtnStart.PerformClick()

        Assert.Equal({DONE_MESSAGE}, Transfer())

        Assert.Equal({"A001 사과 10", "A002 Pear 5"}, Rows("Program Files\MJPDAL\DBS\dbMain.sdf"))
    End Sub

    <Fact>
    Public Sub Transfer_WithNoPdaReportsTheConnectionAndCopiesNothing()
        ' With the variable unset, the device counts as absent and Connect throws. The text after
        ' the fixed prefix varies, so only the prefix is checked.
        Environment.SetEnvironmentVariable("PDA_ROOT", Nothing)

        Dim messages = Transfer()

        Assert.Equal(2, messages.Count)
        Assert.StartsWith("PDA 장치와 연결되지 않았습니다. 연결을 확인해주십시요. (", messages(0))
        Assert.Equal("PDA로 생성된 Data 복사 오류!!!", messages(1))
        Assert.Empty(Backups())
    End Sub

    Private Function OnPda(ByVal strFile As String) As String
        ' Relative device paths are given here without a leading backslash, so only the separators
        ' need converting.
        Return Path.Combine(m_strPda, strFile.Replace("\"c, Path.DirectorySeparatorChar))
    End Function

    Private Sub PutOnPda(ByVal strFile As String)
        Dim strPath = OnPda(strFile)
        Directory.CreateDirectory(Path.GetDirectoryName(strPath))
        ' The text "old" is not a database, so reading rows from this path later proves that the
        ' file was replaced.
        File.WriteAllText(strPath, "old")
    End Sub

    Private Function Backups() As String()
        ' Directory.GetFiles throws if the folder is missing, so callers expect the backup folder
        ' to exist.
        Return Directory.GetFiles(Path.Combine(m_strApp, "DBS/PDA DB 백업"))
    End Function

    Private Function Rows(ByVal strFile As String) As List(Of String)
        Dim list As New List(Of String)
        Using db As New SqliteConnection("Data Source=" & OnPda(strFile))
            db.Open()
            Using cmd As New SqliteCommand("SELECT CODE, NAME, QTY FROM ITEM ORDER BY CODE", db)
                Using reader = cmd.ExecuteReader()
                    Do While reader.Read()
                        list.Add(reader(0) & " " & reader(1) & " " & reader(2))
                    Loop
                End Using
            End Using
        End Using
        Return list
    End Function

    ''' <summary>
    ''' Clicks [전송시작] and, while its thread runs, pumps the window's timers and answers each
    ''' message box that the transfer shows. Returns the messages in order.
    ''' </summary>
    Private Function Transfer(Optional ByVal onTick As Action = Nothing) As List(Of String)
        Dim messages As New List(Of String)
        Dim answered As New HashSet(Of Form)
        ' The message text is kept in a private field of the message box's nested form type, not
        ' in the form's Text.
        Dim textField = GetType(MessageBox).GetNestedType("MessageBoxForm", BindingFlags.NonPublic).GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance)

        m_frm.BtnStart.PerformClick()
        ' DoEvents on this thread drives the form's timers and the clicks' follow-up while
        ' thListen works.
        Do While m_frm.thListen.IsAlive
            Application.DoEvents()
            onTick?.Invoke()
            ' ToList takes a snapshot, because closing a box changes OpenForms. A handle must
            ' exist before Invoke can reach the box.
            For Each box In Application.OpenForms.Cast(Of Form).Where(Function(f) f.GetType() Is textField.DeclaringType AndAlso f.IsHandleCreated).ToList()
                ' Skips a box that was already answered but is still open while its close is
                ' pending.
                If answered.Add(box) Then
                    ' The box runs on the transfer's thread, so it is read and closed on that
                    ' thread.
                    box.Invoke(Sub()
                                   messages.Add(CStr(textField.GetValue(box)))
                                   box.Close()
                               End Sub)
                End If
            Next
            Threading.Thread.Sleep(20)
        Loop
        ' One last pump handles whatever the window was sent as the thread finished.
        Application.DoEvents()
        Return messages
    End Function

    ''' <summary>The program's own start, up to the main form that it creates.</summary>
    Private Class StartedApplication
        Inherits MJ_Transmission.My.MyApplication

        Public Function CreateMainForm() As FrmMain
            ' OnCreateMainForm sets MainForm without starting the application's message loop.
            OnCreateMainForm()
            Return MainForm
        End Function
    End Class
End Class
