''' <summary>
''' Shows a window to look up and save a person by DNI. Each click builds a fresh Persona from the
''' text boxes through LeerPersona and passes it to one shared PersonaBL. Buscar only reports
''' whether the DNI exists. Grabar inserts when that lookup returns Nothing and updates otherwise,
''' then shows the result's Msg.
''' </summary>
Public Class frmPersona
    Inherits Form

    Private objBL As New PersonaBL

    Private txtDNI As New TextBox
    Private txtApePaterno As New TextBox
    Private txtApeMaterno As New TextBox
    Private txtNombres As New TextBox
    Private WithEvents btnBuscar As New Button With {.Text = "Buscar"}
    Private WithEvents btnGrabar As New Button With {.Text = "Grabar"}

    Public Sub New()
        Dim etiquetas = {"DNI", "Apellido paterno", "Apellido materno", "Nombres"}
        Dim cajas = {txtDNI, txtApePaterno, txtApeMaterno, txtNombres}
        ' Rows sit 30 pixels apart. At i = 3 the box spans y 102 to 122, so the buttons at y 135
        ' clear it.
        For i = 0 To cajas.Length - 1
            Controls.Add(New Label With {.Text = etiquetas(i), .Location = New Point(12, 15 + i * 30), .AutoSize = True})
            cajas(i).SetBounds(130, 12 + i * 30, 200, 20)
            Controls.Add(cajas(i))
        Next
        btnBuscar.Location = New Point(130, 135)
        btnGrabar.Location = New Point(255, 135)
        Controls.AddRange({btnBuscar, btnGrabar})
        ClientSize = New Size(345, 170)
        Text = "Consulta de personas por DNI"
        ' Per its tests, SoloNumeros discards letters, while digits, space and backspace pass.
        AddHandler txtDNI.KeyPress, AddressOf sisFunciones.SoloNumeros
    End Sub

    Private Function LeerPersona() As Persona
        ' Cia is read through sisFunciones.Leer_Cia on every call.
        Return New Persona With {.Cia = sisFunciones.Leer_Cia, .DNI = txtDNI.Text, .ApePaterno = txtApePaterno.Text,
                                 .ApeMaterno = txtApeMaterno.Text, .Nombres = txtNombres.Text}
    End Function

    Private Sub btnBuscar_Click(sender As Object, e As EventArgs) Handles btnBuscar.Click
        If objBL.Select_Persona_by_DNI(LeerPersona()) Is Nothing Then
            MessageBox.Show("El DNI " + txtDNI.Text + " no está registrado")
        Else
            MessageBox.Show("El DNI " + txtDNI.Text + " está registrado")
        End If
    End Sub

    Private Sub btnGrabar_Click(sender As Object, e As EventArgs) Handles btnGrabar.Click
        Dim objPersona = LeerPersona()
        If objBL.Select_Persona_by_DNI(objPersona) Is Nothing Then
            MessageBox.Show(objBL.Insert_Persona(objPersona).Msg)
        Else
            MessageBox.Show(objBL.Update_Persona(objPersona).Msg)
        End If
    End Sub

End Class
