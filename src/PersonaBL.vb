''' <summary>
''' Forwards insert and update of a Persona to PersonaDAL and turns each result into a DatoRetorno
''' with a message; lookup by DNI passes straight through.
''' </summary>
Public Class PersonaBL

    Private objDAL As New PersonaDAL
    ''' <summary>
    ''' One instance is reused by every call, so each insert or update overwrites the DatoRetorno
    ''' returned earlier.
    ''' </summary>
    Private objRetorno As New DatoRetorno

    Public Function Insert_Persona(ByVal objDato As Persona) As DatoRetorno

        objRetorno.Dato = objDAL.Insert_Persona(objDato)

        ' A nonzero number or True gives the success message; Nothing converts to False.
        If Convert.ToBoolean(objRetorno.Dato) Then
            objRetorno.Msg = "El Cliente ha sido registrado"
        Else
            objRetorno.Msg = "No se puedo grabar el cliente con DNI " + objDato.DNI
        End If

        Return objRetorno
    End Function

    Public Function Update_Persona(ByVal objDato As Persona) As DatoRetorno

        objRetorno.Dato = objDAL.Update_Persona(objDato)

        If Convert.ToBoolean(objRetorno.Dato) Then
            objRetorno.Msg = "El Cliente ha sido modificado"
        Else
            objRetorno.Msg = "No se puedo modificar el cliente con DNI " + objDato.DNI + ", no ha modificado ningún dato."
        End If

        Return objRetorno
    End Function

    Public Function Select_Persona_by_DNI(ByVal objDato As Persona) As Persona

        Return objDAL.Select_Persona_by_DNI(objDato)

    End Function


End Class
