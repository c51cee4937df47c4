''' <summary>
''' Checks the sisFunciones key filter and its file readers. Each reader's file is written, read
''' back and deleted in turn, so the test leaves none of them behind.
''' </summary>
Public Class sisFuncionesTests

    <Fact>
    Public Sub SoloNumeros_DejaPasarDigitosYControlesYDescartaLetras()
        ' Only the letter must come out Handled; the digit, backspace and space are let through.
        For Each tecla In {"5"c, ChrW(Keys.Back), " "c, "a"c}
            Dim e As New KeyPressEventArgs(tecla)
            sisFunciones.SoloNumeros(Nothing, e)
            Assert.Equal(tecla = "a"c, e.Handled)
        Next
    End Sub

    <Fact>
    Public Sub Lectores_LeenSuArchivoJuntoAlEjecutableSinRecortar()
        Dim lectores As New Dictionary(Of String, Func(Of String)) From {
            {"syscia.dll", AddressOf sisFunciones.Leer_Cia},
            {"sysDNI.dll", AddressOf sisFunciones.Copia_DNI},
            {"BD.txt", AddressOf sisFunciones.Leer_BD},
            {"SERVER1.txt", AddressOf sisFunciones.Leer_Clave}}
        For Each lector In lectores
            Dim ruta = Path.Combine(Application.StartupPath, lector.Key)
            ' The leading space and trailing line break prove that the readers return the text
            ' untrimmed.
            Dim contenido = " " & lector.Key & vbCrLf
            File.WriteAllText(ruta, contenido)
            Assert.Equal(contenido, lector.Value.Invoke())
            File.Delete(ruta)
            ' Once the file is gone, the reader must throw FileNotFoundException rather than
            ' return a default.
            Assert.Throws(Of FileNotFoundException)(lector.Value)
        Next
        ' SERVER.txt ships with the program; the database tests connect with it, so it is only read.
        Assert.Equal(File.ReadAllText(Path.Combine(Application.StartupPath, "SERVER.txt")), sisFunciones.Leer_Server())
    End Sub

End Class
