Imports System.IO
Imports DorriRex

Public Class ConfigIniTests
   <Fact>
   Public Sub GrabaYLeeValoresDelIni()
      Dim archivo = Path.Combine(Path.GetTempPath(), "configini_" & Guid.NewGuid().ToString("N") & ".ini")
      Try
         Dim ini As New ConfigIni(archivo)
         ini.GrabaIni("CONEXION", "SERVIDOR", "127.0.0.1,14330")
         ini.GrabaIni("LOGIN", "ContratoRecordado", "12")
         ini.GrabaIni("CONEXION", "SERVIDOR", "otro")
         Assert.Equal("otro", New ConfigIni(archivo).LeeIni("CONEXION", "SERVIDOR"))
         Assert.Equal("12", ini.LeeIni("LOGIN", "ContratoRecordado", "0"))
         Assert.Equal("0", ini.LeeIni("LOGIN", "EmpresaRecordada", "0"))
      Finally
         File.Delete(archivo)
      End Try
   End Sub
End Class
