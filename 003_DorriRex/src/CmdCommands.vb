Public Module CmdCommands
   Public Sub ExecuteCommand(ByVal comando As String)

      ' Runs the text through cmd /c, so the shell exits once the command finishes.
      Dim startInfo As New ProcessStartInfo("cmd", "/c " + comando)
      startInfo.RedirectStandardOutput = True
      startInfo.UseShellExecute = False
      startInfo.CreateNoWindow = True
      startInfo.WindowStyle = ProcessWindowStyle.Hidden

      Dim process1 As New Process()
      process1.StartInfo = startInfo
      process1.Start()

   End Sub

End Module
