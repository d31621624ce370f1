' Rebuilds a SQL Server CE database file on the PC from SQL lines in sendsql.txt, backs up the
' device's copy, then copies the new file to the device over RAPI. BtnStart_Click starts both
' timers and a worker thread running StartListen. StartListen calls CreateDBFile, Createsdf,
' PDADBBackup and DBMovePCtoPDA in that order and stops at the first required step that fails. The
' shared connection conn is opened by CreateDBFile, used by Createsdf and closed before the copy.
' Meanwhile Timer1 cycles the arrow pictures and Timer2 steps the progress bar; the worker reaches
' timers and controls only through OnUIThread.
Imports System.IO
Imports System.Data.SqlServerCe
Imports OpenNETCF.Desktop.Communication

Public Class FrmMain
    ''' <summary>
    ''' Number of arrows the next Timer1 tick shows, 0 to 5; after 5 it wraps to 0, which hides them
    ''' all.
    ''' </summary>
    Private m_iArrow As Integer
    ''' <summary>
    ''' Worker running StartListen; BtnStart_Click checks IsAlive so two transfers never overlap.
    ''' </summary>
    Public thListen As System.Threading.Thread

    Private Sub BtnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnClose.Click
        ' Disposing first raises Disposed, which closes conn before the application exits.
        Me.Dispose()
        Application.Exit()
    End Sub

    ''' <summary>
    ''' Returns True only when the old file is deleted, recreated and given its tables, with conn
    ''' left open on the new file for Createsdf; every failure path stops the timers.
    ''' </summary>
    Private Function CreateDBFile() As Boolean

        'dbMain.sdf Database File 생성
        Try
            CreateDBFile = False

            ' An open connection would keep the file in use, so the File.Delete below would throw.
            If conn.State = ConnectionState.Open Then
                conn.Close()
            End If

            If File.Exists(APP_Path & "\DBS\dbMain.sdf") = True Then
                File.Delete(APP_Path & "\DBS\dbMain.sdf")
            End If

            If CreateDB() = False Then
                StopTimers()
                MsgBox("CreateDB 오류!!")
                Exit Try
            End If

            ' Opened on the new file before CreateTable, and kept open so Createsdf runs its
            ' statements on it.
            conn = New SqlCeConnection(connStr)
            conn.Open()

            If CreateTable() = False Then
                StopTimers()
                MsgBox("CreateTable 오류!!")
                Exit Try
            End If

            CreateDBFile = True

        Catch ex As Exception
            conn.Close()
            StopTimers()
            MsgBox(ex.Message)
        End Try

    End Function

    ''' <summary>
    ''' Reads the whole file into memory, then runs every other line as one statement. For the lines
    ''' "S1", "", "S2", "", "" it runs indexes 0 and 2 and stops at index 4. Returns True only if no
    ''' statement fails.
    ''' </summary>
    Private Function Createsdf() As Boolean
        Dim i As Long

        Try
            Dim Lines As New List(Of String)
            Createsdf = False

            Lines.Clear()

            Dim reader As New StreamReader(APP_Path & "\sendsql.txt")

            Do While reader.Peek >= 0
                Lines.Add(reader.ReadLine)

            Loop
            reader.Close()


            For i = 0 To Lines.Count - 1
                Dim Strline As String = Lines.Item(i)

                ' Each statement is followed by a line that is skipped, so an empty line in a
                ' statement's place ends the run, and any statements after it are ignored.
                If Strline = "" Then
                    Exit For
                End If

                If SQLEXECUTE(Strline) = False Then
                    StopTimers()
                    ' i is zero-based: the line of sendsql.txt is i + 1.
                    MsgBox((i + 1).ToString & "번째줄 쿼리오류!!!")
                    Exit Try
                End If

                '아래한줄 띄워줌
                i = i + 1
            Next

            Createsdf = True

        Catch ex As Exception
            StopTimers()
            MsgBox((i + 1).ToString & "번째줄 쿼리에 문제가 있습니다." & vbCrLf & vbCrLf & ex.Message)
        End Try
    End Function


    Private Sub progressMove()
        ' Value moves in steps of 5 from 0 and lands exactly on Maximum before wrapping. A start
        ' value or Maximum that is not a multiple of 5 would step past Maximum.
        If ProgressBar1.Value = ProgressBar1.Maximum Then
            ProgressBar1.Value = 0
        Else
            ProgressBar1.Value = ProgressBar1.Value + 5
        End If
    End Sub

    ''' <summary>
    ''' Closes conn if a failed run left it open.
    ''' </summary>
    Private Sub FrmMain_Disposed(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Disposed
        If conn.State = ConnectionState.Open Then
            conn.Close()
        End If
    End Sub

    Private Sub FrmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.Text = "PC -> PDA 데이터 전송"
        ' Starting at 0 makes the first tick hide all arrows before the cycle builds them up.
        m_iArrow = 0
        ' 20 steps of 5 in progressMove, 1 second at 50 ms.
        ProgressBar1.Maximum = 100
    End Sub

    ''' <summary>
    ''' Copies the device's dbMain.sdf to a backup file named with a 12-digit minute stamp; two
    ''' backups in the same minute write to the same name, and overwrite is passed as True. Every
    ''' exception is swallowed and leaves the result False.
    ''' </summary>
    Private Function PDADBBackup() As Boolean
        Dim objRapi = New RAPI()

        Try
            PDADBBackup = False
            ' With no device present, no connection is made and the calls below run unconnected.
            If objRapi.DevicePresent = True Then

                If Not objRapi.Connected Then
                    objRapi.Connect()
                End If
            End If

            Dim strExist As String
            Try
                ' A thrown exception means the file is not under this path, so strExist holds the
                ' message instead of "EXIST".
                objRapi.GetDeviceFileAttributes("\Program Files\MJPDAL\DBS\dbMain.sdf")
                strExist = "EXIST"
            Catch ex As Exception
                strExist = ex.Message
            End Try

            If IO.Directory.Exists(APP_Path & "\DBS\PDA DB 백업") = False Then
                IO.Directory.CreateDirectory(APP_Path & "\DBS\PDA DB 백업")
            End If

            If strExist = "EXIST" Then
                objRapi.CopyFileFromDevice(APP_Path & "\DBS\PDA DB 백업\dbMain_" & Format(Now, "yyyyMMddHHmm") & ".sdf", "\Program Files\MJPDAL\DBS\dbMain.sdf", True)
            Else
                ' Falls back to the Korean-named program folder when the English path was not
                ' found.
                objRapi.CopyFileFromDevice(APP_Path & "\DBS\PDA DB 백업\dbMain_" & Format(Now, "yyyyMMddHHmm") & ".sdf", "\프로그램 파일\MJPDAL\DBS\dbMain.sdf", True)
            End If

            PDADBBackup = True

        Catch ex As System.Exception
        Finally
            objRapi.Disconnect()
        End Try

    End Function

    ''' <summary>
    ''' Overwrites the device's dbMain.sdf with the PC's file; returns False after stopping the
    ''' timers and showing the error.
    ''' </summary>
    Private Function DBMovePCtoPDA() As Boolean
        Dim objRapi = New RAPI()

        Try
            DBMovePCtoPDA = False
            If objRapi.DevicePresent = True Then

                If Not objRapi.Connected Then
                    objRapi.Connect()
                End If
            End If

            Dim strExist As String
            Try
                ' The probe looks for the program's exe, not the database, so an installed app
                ' with no database yet still gets the English path.
                objRapi.GetDeviceFileAttributes("\Program Files\MJPDAL\MJPDAL.exe")
                strExist = "EXIST"
            Catch ex As Exception
                strExist = ex.Message
            End Try

            If strExist = "EXIST" Then
                objRapi.CopyFileToDevice(APP_Path & "\DBS\dbMain.sdf", "\Program Files\MJPDAL\DBS\dbMain.sdf", True)

            Else
                objRapi.CopyFileToDevice(APP_Path & "\DBS\dbMain.sdf", "\프로그램 파일\MJPDAL\DBS\dbMain.sdf", True)
            End If

            DBMovePCtoPDA = True

        Catch ex As System.Exception
            StopTimers()
            MessageBox.Show("PDA 장치와 연결되지 않았습니다. 연결을 확인해주십시요. (" & ex.Message & ")", "Copy file To PDA")
        Finally
            objRapi.Disconnect()
        End Try

    End Function


    ''' <summary>
    ''' The controls and timers belong to the UI thread, and StartListen runs on thListen. Once the
    ''' window is closed, its timers are disposed and there is nothing left to change.
    ''' </summary>
    Private Sub OnUIThread(ByVal change As MethodInvoker)
        ' The worker may finish after the form is gone; without a handle, Invoke would throw.
        If Me.IsHandleCreated Then
            Me.Invoke(change)
        End If
    End Sub

    Private Sub StopTimers()
        ' Timers must be switched on the UI thread, so the change is marshalled.
        OnUIThread(Sub()
                       Timer1.Enabled = False
                       Timer2.Enabled = False
                   End Sub)
    End Sub

    ''' <summary>
    ''' Runs on thListen. Each required step has already stopped the timers when it returns False,
    ''' so these branches only report.
    ''' </summary>
    Public Sub StartListen()
        Try
            If CreateDBFile() = False Then
                MsgBox("dbMain.sdf 파일 생성 오류!!!")
                Exit Sub
            End If

            If Createsdf() = False Then
                MsgBox("Insert Data 오류!!!")
                Exit Sub

            End If

            ' The file is copied only after the connection is closed and a half-second pause.
            conn.Close()
            System.Threading.Thread.Sleep(500)

            ' The result is ignored, so a failed backup does not block the transfer.
            PDADBBackup()

            If DBMovePCtoPDA() = False Then
                MsgBox("PDA로 생성된 Data 복사 오류!!!")
                Exit Sub
            End If

            OnUIThread(Sub()
                           ' Fills the bar and shows all five arrows as the finished state,
                           ' whatever step the animations were at.
                           ProgressBar1.Value = ProgressBar1.Maximum
                           Timer1.Enabled = False
                           Timer2.Enabled = False

                           PicArrow01.Visible = True
                           PicArrow02.Visible = True
                           PicArrow03.Visible = True
                           PicArrow04.Visible = True
                           PicArrow05.Visible = True
                       End Sub)

            MsgBox("PC -> PDA 로 모든데이터가 전송 완료되었습니다." & vbNewLine & vbNewLine & "PDA를 PC에서 제거 후 사용하기 바랍니다.")

        Catch ex As Exception
            StopTimers()

            MsgBox(ex.Message)
        End Try
    End Sub

    Private Sub BtnStart_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BtnStart.Click
        ' A transfer that is still running keeps the database file and the connection to itself.
        If thListen IsNot Nothing AndAlso thListen.IsAlive Then Exit Sub

        Try
            ' Timers start before the thread, so the animation runs for the whole transfer.
            Timer1.Enabled = True
            Timer2.Enabled = True

            thListen = New System.Threading.Thread(AddressOf StartListen)

            thListen.Start()

        Catch ex As Exception
            Timer1.Enabled = False
        End Try
    End Sub

    Private Sub Timer1_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer1.Tick
        Select Case m_iArrow
            Case 0
                PicArrow01.Visible = False
                PicArrow02.Visible = False
                PicArrow03.Visible = False
                PicArrow04.Visible = False
                PicArrow05.Visible = False
                m_iArrow = 1

            Case 1
                PicArrow01.Visible = True
                PicArrow02.Visible = False
                PicArrow03.Visible = False
                PicArrow04.Visible = False
                PicArrow05.Visible = False
                m_iArrow = 2

            Case 2
                PicArrow01.Visible = True
                PicArrow02.Visible = True
                PicArrow03.Visible = False
                PicArrow04.Visible = False
                PicArrow05.Visible = False
                m_iArrow = 3

            Case 3
                PicArrow01.Visible = True
                PicArrow02.Visible = True
                PicArrow03.Visible = True
                PicArrow04.Visible = False
                PicArrow05.Visible = False
                m_iArrow = 4

            Case 4
                PicArrow01.Visible = True
                PicArrow02.Visible = True
                PicArrow03.Visible = True
                PicArrow04.Visible = True
                PicArrow05.Visible = False
                m_iArrow = 5

            Case 5
                PicArrow01.Visible = True
                PicArrow02.Visible = True
                PicArrow03.Visible = True
                PicArrow04.Visible = True
                PicArrow05.Visible = True
                m_iArrow = 0

        End Select
    End Sub

    ''' <summary>
    ''' Each tick moves the bar one step of 5 through progressMove.
    ''' </summary>
    Private Sub Timer2_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Timer2.Tick
        progressMove()
    End Sub
End Class
