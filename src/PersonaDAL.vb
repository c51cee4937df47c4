''' <summary>
''' Maps Persona records to stored-procedure calls over ODBC, using company and DNI as inputs. Each
''' method binds object fields to a text command and hands it to BaseDatos; writes succeed on a
''' positive result, and the lookup rebuilds a Persona from the first column.
''' </summary>
Public Class PersonaDAL
    Implements I_Persona

    Public Function Insert_Persona(objDato As Persona) As Boolean Implements I_Persona.Insert_Persona

        Using cmd = New Odbc.OdbcCommand()
            cmd.CommandType = CommandType.Text
            ' ODBC binds by position, so the AddWithValue order must match the placeholders; the
            ' procedure's second argument is fixed at 0.
            cmd.CommandText = "call pa_Insert_Persona_dni(?,0,?,?,?,?);"
            cmd.Parameters.AddWithValue("cia", CStr(objDato.Cia))
            ' Missing strings are sent as empty text, not NULL.
            cmd.Parameters.AddWithValue("dni", If(objDato.DNI, ""))
            cmd.Parameters.AddWithValue("apePaterno", If(objDato.ApePaterno, ""))
            cmd.Parameters.AddWithValue("apeMaterno", If(objDato.ApeMaterno, ""))
            cmd.Parameters.AddWithValue("nombres", If(objDato.Nombres, ""))
            ' True only when Execute returns more than zero.
            Return BaseDatos.Execute(cmd) > 0
        End Using

    End Function

    Public Function Update_Persona(objDato As Persona) As Boolean Implements I_Persona.Update_Persona

        Using cmd = New Odbc.OdbcCommand()
            cmd.CommandType = CommandType.Text
            ' Same positional order as the insert, without the fixed 0.
            cmd.CommandText = "call pa_Update_Persona_dni(?,?,?,?,?);"
            cmd.Parameters.AddWithValue("cia", CStr(objDato.Cia))
            cmd.Parameters.AddWithValue("dni", If(objDato.DNI, ""))
            cmd.Parameters.AddWithValue("apePaterno", If(objDato.ApePaterno, ""))
            cmd.Parameters.AddWithValue("apeMaterno", If(objDato.ApeMaterno, ""))
            cmd.Parameters.AddWithValue("nombres", If(objDato.Nombres, ""))
            Return BaseDatos.Execute(cmd) > 0
        End Using
    End Function

    Public Function Select_Persona_by_DNI(objDato As Persona) As Persona Implements I_Persona.Select_Persona_by_DNI

        Using cmd = New Odbc.OdbcCommand()
            cmd.CommandType = CommandType.Text
            cmd.CommandText = "call pa_Select_Persona_by_Dni(?,?);"
            cmd.Parameters.AddWithValue("cia", CStr(objDato.Cia))
            cmd.Parameters.AddWithValue("dni", If(objDato.DNI, ""))

            Using dr = BaseDatos.GetDataReader(cmd)
                ' No rows yields Nothing, not an empty Persona.
                If dr.HasRows Then
                    Return Get_Persona_FromReader(dr)
                Else
                    Return Nothing
                End If
            End Using
        End Using

    End Function

    Private Function Get_Persona_FromReader(dr As IDataReader) As Persona
        Dim p As New Persona
        ' Only DNI is filled; a database null becomes an empty string.
        p.DNI = Convert.ToString(IIf(dr(0) Is DBNull.Value, "", dr(0)))
        Return p
    End Function

End Class
