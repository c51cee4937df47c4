' Shared helpers for a Windows Forms program: a KeyPress filter that keeps a control to digits,
' control keys and separators, and several readers that each return the whole text of a fixed
' file. Every reader builds its path from Application.StartupPath, so the files must sit in the
' startup folder. The readers keep no state and can be called in any order.
Imports System.IO

Public Class sisFunciones

    ''' <summary>
    ''' Attach as a KeyPress handler; setting Handled to True drops the typed key, so "a" is
    ''' rejected while "7", Backspace and a space pass through.
    ''' </summary>
    Public Shared Sub SoloNumeros(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs)

        If Char.IsDigit(e.KeyChar) Then
            e.Handled = False
        ElseIf (Char.IsControl(e.KeyChar)) Then
            e.Handled = False
        ElseIf (Char.IsSeparator(e.KeyChar)) Then
            e.Handled = False
        Else
            e.Handled = True
        End If
    End Sub

    Public Shared Function Leer_Cia() As String
        Dim rutadll As String
        ' The file is read as plain text despite its extension; if it is missing, the StreamReader
        ' constructor throws FileNotFoundException to the caller.
        rutadll = System.Windows.Forms.Application.StartupPath & "\syscia.dll"

        Dim Archivo As New StreamReader(rutadll) 'Abre el archivo
        Dim Cadena As String = Archivo.ReadToEnd
        Archivo.Close() 'Cierra el archivo
        Return Cadena
    End Function

    Public Shared Function Copia_DNI() As String
        Dim rutadll As String
        rutadll = System.Windows.Forms.Application.StartupPath & "\sysDNI.dll"
        Dim Archivo As New StreamReader(rutadll) 'Abre el archivo
        Dim Cadena As String = Archivo.ReadToEnd
        Archivo.Close() 'Cierra el archivo
        Return Cadena
    End Function

    Public Shared Function Leer_Server() As String
        Dim rutadll As String
        rutadll = System.Windows.Forms.Application.StartupPath & "\SERVER.txt"

        Dim Archivo As New StreamReader(rutadll) 'Abre el archivo
        Dim Cadena As String = Archivo.ReadToEnd
        Archivo.Close() 'Cierra el archivo
        Return Cadena
    End Function

    Public Shared Function Leer_BD() As String
        Dim rutadll As String
        rutadll = System.Windows.Forms.Application.StartupPath & "\BD.txt"

        Dim Archivo As New StreamReader(rutadll) 'Abre el archivo
        Dim Cadena As String = Archivo.ReadToEnd
        Archivo.Close() 'Cierra el archivo
        Return Cadena
    End Function

    Public Shared Function Leer_Clave() As String
        Dim rutadll As String
        rutadll = System.Windows.Forms.Application.StartupPath & "\SERVER1.txt"

        Dim Archivo As New StreamReader(rutadll) 'Abre el archivo
        Dim Cadena As String = Archivo.ReadToEnd
        Archivo.Close() 'Cierra el archivo
        Return Cadena
    End Function

    Function GnrTexto() As Boolean

    End Function


End Class
