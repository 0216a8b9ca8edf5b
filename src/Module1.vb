Imports System.Speech.Synthesis
Imports System.Threading

Module Module1
    Friend Sp_Voice As SpeechSynthesizer = New SpeechSynthesizer()
    'JPによる読み上げ
    Friend Sub Voice(Vo As String)
        If Vo = "" Then Exit Sub
        If Form1.Check_Voice.Checked = True Then Exit Sub '伝達通知を読み上げないのであれば終了

        On Error Resume Next

        ' The text is handed to the thread, so a notice that follows at once does not replace it.
        Dim voiceThread As Thread = New Thread(AddressOf ThreadMethod)
        voiceThread.Start(Vo)
    End Sub
    Friend Sub ThreadMethod(Vo As Object)

        On Error Resume Next

        ' One synthesizer serves all threads, so notices are spoken one at a time.
        SyncLock Sp_Voice
            Sp_Voice.Speak(Vo)
        End SyncLock
    End Sub

    Public Function StrCount(ByVal ss1 As String, ByVal ss2 As String) As Integer

        Dim ss As Integer
        Dim cnt As Integer
        Dim ps As Integer
        ' An empty search string would make InStr match at every position and the loop would never
        ' end.
        If Len(ss2) < 1 Then Return 0

        cnt = 0
        ss = 1

        Do
            ps = InStr(ss, ss1, ss2)
            If ps = 0 Then Exit Do
            ' Skipping past the whole match counts only non-overlapping hits, so "aaaa" with "aa"
            ' gives 2.
            ss = ps + Len(ss2)
            cnt = cnt + 1
        Loop

        StrCount = cnt

    End Function

End Module
