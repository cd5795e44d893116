''' <summary>
''' 別プロセス試験用の起動口（強制終了 End を含む経路）。メッセージの文言と処理タイプを標準出力へ書き、
''' メッセージを閉じ、プリント範囲画面が開いたら F1 で終了する。
''' </summary>
Public Module 試験起動
    ''' <summary>
    ''' Main starts a 100 ms timer before handing control to mFrmBRITENO.Main, so the ticks run on
    ''' the message loop that Main drives. Each tick writes the text of any message box to standard
    ''' output and closes it. It also presses F1 once on the print-range screen. This lets the child
    ''' process finish without anyone at the keyboard, leaving MSG: and TYPE: lines for the calling
    ''' test to search.
    ''' </summary>
    Public Sub Main()
        Dim blnF1 As Boolean = False
        Dim tmr As New Timer With {.Interval = 100}
        AddHandler tmr.Tick, Sub()
                                 For Each frm As Form In Application.OpenForms.Cast(Of Form).ToList()
                                     If frm.GetType().Name = "MessageBoxForm" Then
                                         Console.WriteLine("MSG:" & Fncメッセージ文言(frm))
                                         frm.Close()
                                     ElseIf frm Is gFrmプリント範囲 AndAlso frm.Visible AndAlso Not blnF1 Then
                                         blnF1 = True
                                         Console.WriteLine("TYPE:" & gint処理タイプ)
                                         gFrmプリント範囲.CntFP.btnF(1).PerformClick()
                                     End If
                                 Next
                             End Sub
        tmr.Start()
        mFrmBRITENO.Main()
    End Sub

    '試験から別プロセスで起動し、標準出力を返す
    Public Function Fnc別プロセス起動(ByVal strArgs As String) As String
        Dim psi As New ProcessStartInfo("mono", """" & Path.Combine(gstrAPL, "BRITENO.Tests.exe") & """ " & strArgs)
        psi.UseShellExecute = False
        psi.RedirectStandardOutput = True
        psi.WorkingDirectory = gstrAPL
        psi.EnvironmentVariables("MONO_IOMAP") = "all"
        Using prc As Process = Process.Start(psi)
            ' All output is read before waiting, so the child cannot stall on a full output pipe.
            ' The 60000 ms wait then fails the test if the process does not exit.
            Dim strOut As String = prc.StandardOutput.ReadToEnd()
            Assert.True(prc.WaitForExit(60000), "終了しません")
            Return strOut
        End Using
    End Function
End Module
