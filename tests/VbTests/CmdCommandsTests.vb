Imports DorriRex

''' <summary>
''' CmdCommands.ExecuteCommand corre "cmd /c ..." (aquí el stand-in stubs/bin/cmd, puesto en el PATH).
''' </summary>
Public Class CmdCommandsTests

    <Fact>
    Public Sub EjecutaUnComandoQueEscribeUnArchivo()
        Dim raiz = New IO.DirectoryInfo(IO.Path.GetDirectoryName(GetType(CmdCommandsTests).Assembly.Location))
        Do Until raiz Is Nothing OrElse IO.File.Exists(IO.Path.Combine(raiz.FullName, "stubs", "bin", "cmd"))
            raiz = raiz.Parent
        Loop
        Assert.True(raiz IsNot Nothing, "Falta stubs/bin/cmd: dotnet build stubs/cmd/Cmd.csproj")
        Environment.SetEnvironmentVariable("PATH", IO.Path.Combine(raiz.FullName, "stubs", "bin") & IO.Path.PathSeparator & Environment.GetEnvironmentVariable("PATH"))
        Dim archivo = IO.Path.Combine(IO.Path.GetTempPath(), "cmd_" & Guid.NewGuid().ToString("N") & ".txt")

        CmdCommands.ExecuteCommand("echo hola > " & archivo)

        ' ExecuteCommand no espera al comando.
        Esperar(Function() IO.File.Exists(archivo) AndAlso New IO.FileInfo(archivo).Length > 0, 10)
        Assert.Equal("hola", IO.File.ReadAllText(archivo).Trim())
        IO.File.Delete(archivo)
    End Sub

End Class
