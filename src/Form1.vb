' Drives ten two-state switches on a device over a serial port, keeping its settings in a text
' file and speaking notices aloud. At load, ReadKankyou fills the switch names, the always-on-top
' flag, the port number, the baud text and the window geometry from CONFIG.ADI, then opens the
' port. WriteKankyou writes the same records back after a rename, a flag or port-field change, an
' Enter in a port field, and on closing. A click sends S plus the switch digit plus 1 or 0, picked
' by the button's colour, and SerialPort1_DataReceived turns the device's R replies back into
' colours. StartChk stays empty until loading ends and during an Escape reload, so the change
' handlers fired by ReadKankyou itself do not save.
Imports System.IO
Imports System.IO.Ports
Imports System.Text.RegularExpressions
Imports System.Threading
Public Class Form1

    ''' <summary>
    ''' Window position and height are held as text so they can be written straight into records;
    ''' these defaults stand until a Location record replaces them, and Load converts them to
    ''' numbers when it places the form.
    ''' </summary>
    Dim Location_X As String = "10"
    Dim Location_Y As String = "10"
    Dim Location_H As String = "214"
    ''' <summary>
    ''' Port number digits only; "COM" is put in front when the port is opened. It stays empty until
    ''' a PortNo record is read, which gives the name "COM", and opening that fails into the red
    ''' state.
    ''' </summary>
    Dim PortNo As String = ""
    ''' <summary>
    ''' Whole "baud,parity,data,stop" text from the BaudRate record, such as "9600,N,8,1"; only the
    ''' part before the first comma is applied to the port.
    ''' </summary>
    Dim PortDt As String = ""
    ''' <summary>
    ''' ReadKankyou and WriteKankyou both use this one name, so what is saved is what is read back
    ''' at the next start.
    ''' </summary>
    Dim Ful_name As String = "CONFIG.ADI"
    ''' <summary>
    ''' Empty blocks the save in the three change handlers; "1" lets them save. It is set to "1"
    ''' only at the end of Load and after an Escape reload.
    ''' </summary>
    Friend StartChk As String = ""
    ''' <summary>
    ''' Shared by every speaking thread; ThreadMethod locks on this object, so only one Speak runs
    ''' at a time.
    ''' </summary>
    Friend Sp As New Speech.Synthesis.SpeechSynthesizer

    '-------------------------------------------------------------------------
    '　スレッド起動　（音声）
    '-------------------------------------------------------------------------
    Friend Sub Voice(Vo As String)
        ' Any failure to create or start the thread is skipped without a message, so a lost notice
        ' leaves no trace.
        On Error Resume Next
        ' The text is handed to the thread, so a notice that follows at once does not replace it.
        Dim t As New System.Threading.Thread(AddressOf ThreadMethod)
        t.Start(Vo)
    End Sub
    ''' <summary>
    ''' Runs on the thread started by Voice. Speak blocks until the text has been spoken, which is
    ''' why it is kept off the form's thread.
    ''' </summary>
    Friend Sub ThreadMethod(Vo As Object)
        On Error Resume Next
        ' One synthesizer serves all threads, so notices are spoken one at a time.
        SyncLock Sp
            Sp.Speak(Vo)
        End SyncLock
    End Sub
    '-------------------------------------------------------------------------
    '　プログラム開始行
    '-------------------------------------------------------------------------
    Private Sub BGAsw_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        ' Must come first: it sets the Location strings used below and tries to open the port. The
        ' change events it fires do nothing yet, because StartChk is still empty.
        Call ReadKankyou()                  '環境設定読み込み処理

        Try
            ' Set whether or not the open in ReadKankyou succeeded; it is cleared again on
            ' closing.
            SerialPort1.DtrEnable = True
            ' The saved strings are converted to numbers here. A non-numeric value raises and is
            ' reported by the Catch, leaving the position and the height unchanged.
            Me.Location = New Point(Location_X, Location_Y)       '過去の位置へ
            Me.Height = Location_H                                '過去の高さへ
        Catch ex As Exception
            MessageBox.Show("開始画面位置設定エラー" & ControlChars.CrLf & ex.Message)
        End Try

        ' From here on, changes to the check box and the port text boxes are saved at once.
        StartChk = "1"
    End Sub
    '--------------------------------------------------------
    '　クローシングイベント
    '--------------------------------------------------------
    Friend Sub BGAsw_FormClosing(sender As Object, e As EventArgs) Handles MyBase.FormClosing

        Try

            ' Saving comes before the port calls in the same Try, so an error while closing the
            ' port cannot stop the last position and height from being recorded.
            Call WriteKankyou()          '使用環境を保存
            SerialPort1.DtrEnable = False
            SerialPort1.Close()

        Catch ex As Exception
            MessageBox.Show("コムポートクローズエラー" & ControlChars.CrLf & ex.Message)
        End Try

    End Sub

    ''' <summary>
    ''' Escape reloads the settings file; F1 opens the help document.
    ''' </summary>
    Private Sub MAIN_KeyDown(sender As Object, e As KeyEventArgs) Handles MyBase.KeyDown
        Select Case e.KeyCode
            Case Keys.Escape
                ' StartChk is cleared while the file is read, so the change handlers that the
                ' reload fires do not write it back. If the port is already open, the reopen step
                ' only reports it, so new port settings do not take effect this way.
                StartChk = ""
                Call ReadKankyou()
                StartChk = "1"

            Case Keys.F1
                ' The KeyEventArgs is passed on as the EventArgs that the click handler expects.
                Call But_Help_Click(sender, e)
        End Select

    End Sub

    '-------------------------------------------------------------------------
    '　キーダウン
    '-------------------------------------------------------------------------
    Private Sub Text_Comport_KeyDown(sender As Object, e As KeyEventArgs) Handles Text_Comport.KeyDown, Text_BaudRate.KeyDown
        ' Shared by both port text boxes. Once StartChk is set, their TextChanged handlers already
        ' save on each change, so Enter only forces one more save of the same values.
        Try
            If e.KeyCode = Keys.Enter Then
                Call WriteKankyou()
            End If

        Catch ex As Exception
            MsgBox("★　「コムポート登録」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '--------------------------------------------------------
    '　各種設定読み込み（環境設定）        Call ReadKankyou()
    '--------------------------------------------------------

    Private Sub ReadKankyou()
        ' Records missing from the file leave the current value in place, and a later record with
        ' the same key overwrites an earlier one. After reading, it tries to open the port
        ' whatever happened to the file.
        Dim fkey As String = ""
        Dim fst As Integer = 0
        Dim fed As Integer = 0
        Dim Fn_len As Integer = 0
        Dim fs As System.IO.StreamReader = Nothing
        Try
            ' Ful_name is relative, so the file is looked up in the current working directory. The
            ' encoding must match the one used by WriteKankyou. A missing or unreadable
            ' file lands in the Catch, is announced and shown, and the port open below still runs
            ' with the field values.
            fs = New System.IO.StreamReader(Ful_name, System.Text.Encoding.GetEncoding("Shift-JIS"))
            Do Until fs.Peek() < 0
                fkey = fs.ReadLine
                ' Only lines starting with "<" are records, so the header written by
                ' WriteKankyou is skipped. Each record must stay on one line because it is
                ' read with ReadLine.
                If Mid(fkey, 1, 1) = "<" Then

                    If InStr(fkey, "<Sw0:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' The length between ":" and the first ">" says how many characters to
                        ' take after that ">". For "<Sw0:3>abc<EOR>": ":" is at 5, so fst is 6;
                        ' ">" is at 7, so Fn_len is Mid(...,6,1), "3"; the name is Mid(...,8,3),
                        ' "abc". A length that is not a number fails to convert and raises.
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw0.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        ' A zero-length record, written after a cancelled rename, gives back the
                        ' default caption.
                        If Len(Sw0.Text) < 1 Then Sw0.Text = "Sw0"
                    End If

                    If InStr(fkey, "<Sw1:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Same slicing as for Sw0. A name may contain "<" or ">", because only the
                        ' first ">" ends the tag and the length, not the next tag, ends the value.
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw1.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Len(Sw1.Text) < 1 Then Sw1.Text = "Sw1"
                    End If

                    If InStr(fkey, "<Sw2:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Each line is tested against every key, but "<SwN:" keys cannot overlap,
                        ' so a record updates exactly one switch.
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw2.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Len(Sw2.Text) < 1 Then Sw2.Text = "Sw2"
                    End If

                    If InStr(fkey, "<Sw3:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Sw3 record, sliced as above.
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw3.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Len(Sw3.Text) < 1 Then Sw3.Text = "Sw3"
                    End If

                    If InStr(fkey, "<Sw4:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Sw4 record; an empty name falls back to "Sw4".
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw4.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Len(Sw4.Text) < 1 Then Sw4.Text = "Sw4"
                    End If

                    If InStr(fkey, "<Sw5:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Sw5 record; an empty name falls back to "Sw5".
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw5.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Len(Sw5.Text) < 1 Then Sw5.Text = "Sw5"
                    End If

                    If InStr(fkey, "<Sw6:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Sw6 record; an empty name falls back to "Sw6".
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw6.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Len(Sw6.Text) < 1 Then Sw6.Text = "Sw6"
                    End If

                    If InStr(fkey, "<Sw7:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Sw7 record; an empty name falls back to "Sw7".
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw7.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Len(Sw7.Text) < 1 Then Sw7.Text = "Sw7"
                    End If

                    If InStr(fkey, "<Sw8:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Sw8 record; an empty name falls back to "Sw8".
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw8.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Len(Sw8.Text) < 1 Then Sw8.Text = "Sw8"
                    End If

                    If InStr(fkey, "<Sw9:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Sw9 record; an empty name falls back to "Sw9".
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Sw9.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Len(Sw9.Text) < 1 Then Sw9.Text = "Sw9"
                    End If

                    If InStr(fkey, "<TopDisp:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        ' Unlike the other records, this one is read at a fixed position: in
                        ' "<TopDisp:1>1<EOR>" character 12 is the value. It holds only while the
                        ' length stays one digit, as WriteKankyou writes it. Any value other than
                        ' "1" turns the flag off.
                        Dim w_val As String = Mid(fkey, 12, 1)
                        If w_val = "1" Then
                            ' TopMost is set here as well because CheckedChanged returns at once
                            ' while StartChk is empty.
                            Check_TopDisp.Checked = True : Me.TopMost = True
                        Else
                            Check_TopDisp.Checked = False : Me.TopMost = False
                        End If
                    End If

                    If InStr(fkey, "<PortNo:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        ' A zero length means the port box was saved empty, so port 3 is used
                        ' instead.
                        If Fn_len = 0 Then
                            Text_Comport.Text = "3"
                        Else
                            Text_Comport.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        End If
                        ' PortNo, not the text box, is what the open step below uses.
                        PortNo = Text_Comport.Text
                    End If

                    If InStr(fkey, "<BaudRate:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Text_BaudRate.Text = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        PortDt = Text_BaudRate.Text
                        ' An empty rate falls back to "9600,N,8,1", which keeps the comma that the
                        ' open step below needs.
                        If Text_BaudRate.Text = "" Then
                            PortDt = "9600,N,8,1"
                            Text_BaudRate.Text = "9600,N,8,1"
                        End If
                    End If

                    If InStr(fkey, "<Location_X:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        ' Stored as text; Load converts it when it places the form.
                        Location_X = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        If Location_X = "" Then Location_X = "10"
                    End If

                    If InStr(fkey, "<Location_Y:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Location_Y = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        ' An empty Y falls back to 10, like X.
                        If Location_Y = "" Then Location_Y = "10"
                    End If

                    If InStr(fkey, "<Location_H:") > 0 AndAlso InStr(fkey, "<EOR>") > 0 Then
                        fst = InStr(fkey, ":") + 1 : fed = InStr(fkey, ">") : Fn_len = Mid(fkey, fst, fed - fst)
                        Location_H = Mid(fkey, InStr(fkey, ">") + 1, Fn_len)
                        ' An empty height falls back to 214, the field's default.
                        If Location_H = "" Then Location_H = "214"
                    End If

                End If
                fkey = ""
            Loop
            ' Closed before the port is opened, so a save made right after loading can write the
            ' file.
            fs.Close()
        Catch ex As Exception
            ' A record that fails to convert ends the read here; the file is let go so that later
            ' saves can write it.
            If fs IsNot Nothing Then fs.Close()
            Voice("環境設定からの読み込みに失敗しました")
            MsgBox("★　「環境設定読込」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try


        Try
            If SerialPort1.IsOpen Then
                MessageBox.Show("エラー(ポートはオープン済みです。)")
                Exit Sub
            End If
            ' For example, PortNo "3" gives "COM3".
            SerialPort1.PortName = "COM" & PortNo
            ' For "9600,N,8,1" the comma is at 5, so Mid takes 4 characters, "9600", which is
            ' converted to 9600. With no comma, or an empty PortDt, InStr gives 0, the length is
            ' -1 and Mid raises into the Catch.
            SerialPort1.BaudRate = Mid(PortDt, 1, InStr(PortDt, ",") - 1)
            SerialPort1.Open()
            ' Yellow marks an open port; SerialPort1_DataReceived turns it red if the port is
            ' found closed.
            TabPage1.BackColor = Color.Yellow
        Catch ex As Exception
            MessageBox.Show("コムポートオープンエラー" & ControlChars.CrLf & ex.Message)
            ' Red marks a failed open; the switches cannot send until the program is started
            ' again.
            TabPage1.BackColor = Color.Red
            Voice("コムポートが正しくありません")
        End Try

    End Sub

    '-------------------------------------------------------------------------
    '　フオルム０
    '-------------------------------------------------------------------------
    Private Sub Sw0_Click(sender As Object, e As EventArgs) Handles Sw0.Click
        Try
            ' Blue means off. Any other colour, Red after a send or Brown from a reply, counts as
            ' on, so the click then sends the off command. If the port is not open, WriteLine
            ' raises, the colour stays and the Catch shows the error.
            If Sw0.BackColor = Color.Blue Then
                ' The command is S, switch digit, state digit. WriteLine also appends the port's
                ' NewLine after the CR LF already in the string. The colour changes only once the
                ' command is written.
                SerialPort1.WriteLine("S01" & vbCrLf)
                Sw0.BackColor = Color.Red
                Voice("スイッチ ゼロ １ 送信")
            Else
                SerialPort1.WriteLine("S00" & vbCrLf)
                Sw0.BackColor = Color.Blue
                Voice("スイッチ ゼロ ゼロ 送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　０　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム１
    '-------------------------------------------------------------------------
    Private Sub Sw1_Click(sender As Object, e As EventArgs) Handles Sw1.Click
        Try
            ' Same toggle for switch 1: S11 when Blue, S10 otherwise.
            If Sw1.BackColor = Color.Blue Then
                SerialPort1.WriteLine("S11" & vbCrLf)
                Sw1.BackColor = Color.Red
                Voice("スイッチ １１送信")
            Else
                SerialPort1.WriteLine("S10" & vbCrLf)
                Sw1.BackColor = Color.Blue
                Voice("スイッチ １０送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　１　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム２
    '-------------------------------------------------------------------------
    Private Sub Sw2_Click(sender As Object, e As EventArgs) Handles Sw2.Click
        Try
            ' Switch 2 sends S21 or S20, chosen by the same colour test.
            If Sw2.BackColor = Color.Blue Then
                SerialPort1.WriteLine("S21" & vbCrLf)
                Sw2.BackColor = Color.Red
                Voice("スイッチ ２１送信")
            Else
                SerialPort1.WriteLine("S20" & vbCrLf)
                Sw2.BackColor = Color.Blue
                Voice("スイッチ ２０送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　２　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム３
    '-------------------------------------------------------------------------
    Private Sub Sw3_Click(sender As Object, e As EventArgs) Handles Sw3.Click
        Try
            ' Switch 3 sends S31 or S30; the reply decoder later sets Blue or Brown for it.
            If Sw3.BackColor = Color.Blue Then
                SerialPort1.WriteLine("S31" & vbCrLf)
                Sw3.BackColor = Color.Red
                Voice("スイッチ ３１送信")
            Else
                SerialPort1.WriteLine("S30" & vbCrLf)
                Sw3.BackColor = Color.Blue
                Voice("スイッチ ３０送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　３　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム４
    '-------------------------------------------------------------------------
    Private Sub Sw4_Click(sender As Object, e As EventArgs) Handles Sw4.Click
        Try
            ' Switch 4 sends S41 or S40.
            If Sw4.BackColor = Color.Blue Then
                SerialPort1.WriteLine("S41" & vbCrLf)
                Sw4.BackColor = Color.Red
                Voice("スイッチ ４１送信")
            Else
                SerialPort1.WriteLine("S40" & vbCrLf)
                Sw4.BackColor = Color.Blue
                Voice("スイッチ ４０送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　４　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム５
    '-------------------------------------------------------------------------
    Private Sub Sw5_Click(sender As Object, e As EventArgs) Handles Sw5.Click
        Try
            ' Switch 5 sends S51 or S50.
            If Sw5.BackColor = Color.Blue Then
                SerialPort1.WriteLine("S51" & vbCrLf)
                Sw5.BackColor = Color.Red
                Voice("スイッチ ５１送信")
            Else
                SerialPort1.WriteLine("S50" & vbCrLf)
                Sw5.BackColor = Color.Blue
                Voice("スイッチ ５０送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　５　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム６
    '-------------------------------------------------------------------------
    Private Sub Sw6_Click(sender As Object, e As EventArgs) Handles Sw6.Click
        Try
            ' Switch 6 sends S61 or S60.
            If Sw6.BackColor = Color.Blue Then
                SerialPort1.WriteLine("S61" & vbCrLf)
                Sw6.BackColor = Color.Red
                Voice("スイッチ ６１送信")
            Else
                SerialPort1.WriteLine("S60" & vbCrLf)
                Sw6.BackColor = Color.Blue
                Voice("スイッチ ６０送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　６　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム７
    '-------------------------------------------------------------------------
    Private Sub Sw7_Click(sender As Object, e As EventArgs) Handles Sw7.Click
        Try
            ' Switch 7 sends S71 or S70.
            If Sw7.BackColor = Color.Blue Then
                SerialPort1.WriteLine("S71" & vbCrLf)
                Sw7.BackColor = Color.Red
                Voice("スイッチ ７１送信")
            Else
                SerialPort1.WriteLine("S70" & vbCrLf)
                Sw7.BackColor = Color.Blue
                Voice("スイッチ ７０送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　７　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム８
    '-------------------------------------------------------------------------
    Private Sub Sw8_Click(sender As Object, e As EventArgs) Handles Sw8.Click
        Try
            ' Switch 8 sends S81 or S80.
            If Sw8.BackColor = Color.Blue Then
                SerialPort1.WriteLine("S81" & vbCrLf)
                Sw8.BackColor = Color.Red
                Voice("スイッチ ８１送信")
            Else
                SerialPort1.WriteLine("S80" & vbCrLf)
                Sw8.BackColor = Color.Blue
                Voice("スイッチ ８０送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　８　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム９
    '-------------------------------------------------------------------------
    Private Sub Sw9_Click(sender As Object, e As EventArgs) Handles Sw9.Click
        Try
            ' Switch 9 sends S91 or S90; the digit in the command is what ties a button to a
            ' device switch.
            If Sw9.BackColor = Color.Blue Then
                SerialPort1.WriteLine("S91" & vbCrLf)
                Sw9.BackColor = Color.Red
                Voice("スイッチ ９１送信")
            Else
                SerialPort1.WriteLine("S90" & vbCrLf)
                Sw9.BackColor = Color.Blue
                Voice("スイッチ ９０送信")
            End If
        Catch ex As Exception
            MsgBox("★　「スイッチ　９　クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム０右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw0_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw0.MouseUp
        Try
            ' Only the right button renames; other buttons fall through to Case Else and do
            ' nothing here.
            Select Case e.Button
                Case MouseButtons.Right
                    ' InputBox returns an empty string on Cancel, so Cancel blanks the caption.
                    ' That is saved as a zero-length record and becomes "Sw0" again at the next
                    ' read.
                    Sw0.Text = InputBox(Sw0.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw0.Text)
                    ' Saved at once, so the new name survives even if the program ends without
                    ' closing normally.
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　１　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム１右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw1_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw1.MouseUp
        Try
            ' Same rename flow for Sw1; the current caption is offered as the default answer.
            Select Case e.Button
                Case MouseButtons.Right
                    Sw1.Text = InputBox(Sw1.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw1.Text)
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　１　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム２右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw2_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw2.MouseUp
        Try
            ' Sw2 rename, saved immediately after the box closes.
            Select Case e.Button
                Case MouseButtons.Right
                    Sw2.Text = InputBox(Sw2.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw2.Text)
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　２　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム３右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw3_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw3.MouseUp
        Try
            ' Sw3 rename; Cancel blanks it as described for Sw0.
            Select Case e.Button
                Case MouseButtons.Right
                    Sw3.Text = InputBox(Sw3.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw3.Text)
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　３　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム４右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw4_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw4.MouseUp
        Try
            ' Sw4 rename, saved immediately.
            Select Case e.Button
                Case MouseButtons.Right
                    Sw4.Text = InputBox(Sw4.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw4.Text)
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　４　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム５右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw5_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw5.MouseUp
        Try
            ' Sw5 rename, saved immediately.
            Select Case e.Button
                Case MouseButtons.Right
                    Sw5.Text = InputBox(Sw5.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw5.Text)
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　５　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム６右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw6_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw6.MouseUp
        Try
            ' Sw6 rename, saved immediately.
            Select Case e.Button
                Case MouseButtons.Right
                    Sw6.Text = InputBox(Sw6.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw6.Text)
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　６　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム７右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw7_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw7.MouseUp
        Try
            ' Sw7 rename, saved immediately.
            Select Case e.Button
                Case MouseButtons.Right
                    Sw7.Text = InputBox(Sw7.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw7.Text)
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　７　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム８右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw8_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw8.MouseUp
        Try
            ' Sw8 rename, saved immediately.
            Select Case e.Button
                Case MouseButtons.Right
                    Sw8.Text = InputBox(Sw8.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw8.Text)
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　８　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　フオルム９右クリック
    '-------------------------------------------------------------------------
    Private Sub Sw9_MouseUp(sender As Object, e As MouseEventArgs) Handles Sw9.MouseUp
        Try
            ' Sw9 rename, saved immediately.
            Select Case e.Button
                Case MouseButtons.Right
                    Sw9.Text = InputBox(Sw9.Text & " を変更します。" & vbCrLf & vbCrLf & _
                                          "変更する新しい名前を記入してください。" & vbCrLf & vbCrLf & _
                                          "終了後に環境に登録します。", "スイッチ名変更", Sw9.Text)
                    Call WriteKankyou()
                Case Else
            End Select
        Catch ex As Exception
            MsgBox("★　「スイッチ　９　右クリック」で次のエラーがありました。" & ControlChars.CrLf & ex.Message)
        End Try
    End Sub

    '-------------------------------------------------------------------------
    '　トップ表示、
    '-------------------------------------------------------------------------
    Private Sub Check_TopDisp_CheckedChanged(sender As Object, e As EventArgs) Handles Check_TopDisp.CheckedChanged
        ' While ReadKankyou sets the box, StartChk is empty, so neither TopMost nor the file is
        ' touched here; ReadKankyou sets TopMost itself.
        If StartChk = "" Then Exit Sub
        If Check_TopDisp.Checked = True Then
            Me.TopMost = True
        Else
            Me.TopMost = False
        End If
        ' WriteKankyou reads the box again to build the TopDisp record, so this save stores the
        ' new state.
        Call WriteKankyou()
    End Sub

    '-------------------------------------------------------------------------
    '　コムポート
    '-------------------------------------------------------------------------
    Private Sub Text_Comport_TextChanged(sender As Object, e As EventArgs) Handles Text_Comport.TextChanged
        ' Fires on every keystroke once StartChk is set, so a partly typed number is saved too.
        ' The open port keeps its name until ReadKankyou opens it again at the next start.
        If StartChk = "" Then Exit Sub
        Call WriteKankyou()
    End Sub

    '-------------------------------------------------------------------------
    '　ボーレート
    '-------------------------------------------------------------------------
    Private Sub Text_BaudRate_TextChanged(sender As Object, e As EventArgs) Handles Text_BaudRate.TextChanged
        ' Same as the port number: each change is saved, but the open port keeps its rate.
        If StartChk = "" Then Exit Sub
        Call WriteKankyou()
    End Sub

    '-------------------------------------------------------------------------
    '　受信イベント
    '-------------------------------------------------------------------------
    Private Sub SerialPort1_DataReceived(sender As Object, e As SerialDataReceivedEventArgs) Handles SerialPort1.DataReceived
        ' What follows the last reply is kept for the next read, as it may be the start of a reply.
        Static SerialIN As String = ""
        ' Any error in the decoding below is skipped, and the remaining steps still run.
        On Error Resume Next
        ' DataReceived is raised on a thread of the port's own; the handler runs again on the
        ' form's thread, which owns the controls.
        If Me.InvokeRequired Then
            ' The same sender and arguments are queued to the form's thread; the return on the
            ' next line keeps the port thread from touching the controls.
            Me.BeginInvoke(New SerialDataReceivedEventHandler(AddressOf SerialPort1_DataReceived), sender, e)
            Exit Sub
        End If
        ' Red here marks a port closed since it was opened, for example after an error.
        If SerialPort1.IsOpen = False Then
            TabPage1.BackColor = Color.Red
            Exit Sub
        End If
        ' 受信データあり
        While SerialPort1.BytesToRead
            ' ReadExisting takes everything buffered, so one pass may hold several replies or only
            ' part of one. It is added to what was kept from the last read.
            SerialIN &= SerialPort1.ReadExisting         'シリアルポートからデータを受信する

            ' 待ち受ける文字列のパターン
            If Regex.IsMatch(SerialIN, "R\d{2}") Then

                ' Each reply is R, switch digit, state digit, wherever it stands in the text, and
                ' is decoded from its characters 2 and 3. "R01" gives "01", Sw0 reported on, shown
                ' Brown; "R00" shows it Blue.
                For Each Reply As Match In Regex.Matches(SerialIN, "R\d{2}")
                ' Codes outside the table, such as R02 or R95, match the pattern but change no
                ' colour.
                Select Case Mid(Reply.Value, 2, 2)
                    Case "00"
                        Sw0.BackColor = Color.Blue
                    Case "01"
                        ' Brown, not Red: Red is set only by a click, so the colour tells a
                        ' reported on state from one that was only sent.
                        Sw0.BackColor = Color.Brown

                    Case "10"
                        Sw1.BackColor = Color.Blue
                    Case "11"
                        ' Switch 1 reported on.
                        Sw1.BackColor = Color.Brown

                    Case "20"
                        Sw2.BackColor = Color.Blue
                    Case "21"
                        ' Switch 2 reported on.
                        Sw2.BackColor = Color.Brown

                    Case "30"
                        Sw3.BackColor = Color.Blue
                    Case "31"
                        ' Switch 3 reported on.
                        Sw3.BackColor = Color.Brown
                    Case "40"
                        Sw4.BackColor = Color.Blue
                    Case "41"
                        ' Switch 4 reported on.
                        Sw4.BackColor = Color.Brown
                    Case "50"
                        Sw5.BackColor = Color.Blue
                    Case "51"
                        ' Switch 5 reported on.
                        Sw5.BackColor = Color.Brown
                    Case "60"
                        Sw6.BackColor = Color.Blue
                    Case "61"
                        ' Switch 6 reported on.
                        Sw6.BackColor = Color.Brown
                    Case "70"
                        Sw7.BackColor = Color.Blue
                    Case "71"
                        ' Switch 7 reported on.
                        Sw7.BackColor = Color.Brown
                    Case "80"
                        Sw8.BackColor = Color.Blue
                    Case "81"
                        ' Switch 8 reported on.
                        Sw8.BackColor = Color.Brown
                    Case "90"
                        Sw9.BackColor = Color.Blue
                    Case "91"
                        ' Switch 9 reported on.
                        Sw9.BackColor = Color.Brown
                End Select
                Next
                ' The greedy pattern removes everything up to and including the last reply: "R01"
                ' & vbCrLf & "R1" leaves vbCrLf & "R1", and the next read completes "R11". In the
                ' Else branch, "R" is appended before searching, so text with no R at all gives a
                ' start one past its end and is cleared.
                SerialIN = Regex.Replace(SerialIN, "^.*R\d{2}", "", RegexOptions.Singleline)

            Else
                ' No whole reply yet: what comes before its R is dropped.
                SerialIN = Mid(SerialIN, InStr(SerialIN & "R", "R"))
            End If

        End While

    End Sub

    '-------------------------------------------------------------------------
    '　ヘルプボタン
    '-------------------------------------------------------------------------
    Private Sub But_Help_Click(sender As Object, e As EventArgs) Handles But_Help.Click
        On Error Resume Next
        ' Any failure to start the process is skipped by On Error Resume Next, so no message is
        ' shown.
        Dim myprocess As New System.Diagnostics.Process()
        myprocess.StartInfo.FileName = "http://help.example\switchdoc\SWITCH_HELP.pdf"   'ヘルプファイル
        myprocess.Start()
    End Sub

    '--------------------------------------------------------
    '　各種設定書き込み（環境設定）
    '　ドット等は半角
    '　数値はデータ内容の文字サイズを記入します。
    '--------------------------------------------------------

    Private Sub WriteKankyou()
        ' None of these header lines starts with "<", so ReadKankyou passes over them.
        Dim kankyou_settei As String = "ＢＧＡｓｗ：環境設定 ADIFファイル" & vbCrLf _
                                 & "設定内容  <コマンド名:データ文字数>データ内容<終了コマンド>" & vbCrLf _
                                 & "-----------------------------------------------------------"
        Dim Top_Val As String = ""

        ' Always one character, so the record is always "<TopDisp:1>" plus the value, with the
        ' value at the position 12 that ReadKankyou reads.
        If Check_TopDisp.Checked = True Then Top_Val = "1" Else Top_Val = "0"
        ' Taken from the form at every save, so the save on closing records where the window was
        ' left.
        Location_X = Me.Location.X.ToString
        Location_Y = Me.Location.Y.ToString
        Location_H = Me.Height.ToString

        Try
            '-------------------------------  数値、文字で記録（読込が容易なので）----------------------------------
            kankyou_settei &= ControlChars.NewLine & "<Sw0:" & Len(Sw0.Text).ToString & ">" & Sw0.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Sw1:" & Len(Sw1.Text).ToString & ">" & Sw1.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Sw2:" & Len(Sw2.Text).ToString & ">" & Sw2.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Sw3:" & Len(Sw3.Text).ToString & ">" & Sw3.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Sw4:" & Len(Sw4.Text).ToString & ">" & Sw4.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Sw5:" & Len(Sw5.Text).ToString & ">" & Sw5.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Sw6:" & Len(Sw6.Text).ToString & ">" & Sw6.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Sw7:" & Len(Sw7.Text).ToString & ">" & Sw7.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Sw8:" & Len(Sw8.Text).ToString & ">" & Sw8.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Sw9:" & Len(Sw9.Text).ToString & ">" & Sw9.Text & "<EOR>"
            ' The value written here is the "1" or "0" set above.
            kankyou_settei &= ControlChars.NewLine & "<TopDisp:" & Len(Top_Val).ToString & ">" & Top_Val & "<EOR>"
            ' An empty port box is saved with length 0, which ReadKankyou turns into port 3.
            kankyou_settei &= ControlChars.NewLine & "<PortNo:" & Len(Text_Comport.Text).ToString & ">" & Text_Comport.Text & "<EOR>"
            ' Saved from the box as typed; ReadKankyou later needs a comma in it to open the port.
            kankyou_settei &= ControlChars.NewLine & "<BaudRate:" & Len(Text_BaudRate.Text).ToString & ">" & Text_BaudRate.Text & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Location_X:" & Len(Location_X).ToString & ">" & Location_X & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Location_Y:" & Len(Location_Y).ToString & ">" & Location_Y & "<EOR>"
            kankyou_settei &= ControlChars.NewLine & "<Location_H:" & Len(Location_H).ToString & ">" & Location_H & "<EOR>"


            ' False replaces the whole file on each save. "shift_jis" and the "Shift-JIS" used in
            ' ReadKankyou name the same encoding.
            Using writer As New System.IO.StreamWriter(Ful_name, False, System.Text.Encoding.GetEncoding("shift_jis"))
                writer.WriteLine(kankyou_settei)
                writer.Close()
            End Using

            ' Each successful save is spoken, including one per keystroke in the port boxes after
            ' loading.
            Voice("環境登録完了")
        Catch ex As Exception
            ' No notice is spoken on failure; only this message shows.
            MsgBox("★　「環境設定登録」で次のエラーがありました。" & ControlChars.CrLf & ControlChars.CrLf & _
                   "※　書き込みエラーが発生した場合は一旦プログラムを終了させてから再度実施してみてください。" & ControlChars.CrLf & ControlChars.CrLf & _
                   "　　うまくいかない場合は直接「CONFIG.ADI」へ書き込んでください。" & ex.Message)
        End Try
    End Sub

End Class
