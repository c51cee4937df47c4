''' <summary>
''' Runs against the dbeccom of tests/run.sh. Each test works on DNIs of its own and removes them first.
''' </summary>
Public Class PersonaTests

    ''' <summary>
    ''' Every row these tests create or query uses this company number.
    ''' </summary>
    Private Const Cia As Integer = 1

    ''' <summary>
    ''' The Persona is only built after the delete and is never saved here. Callers insert it
    ''' themselves, and calling this alone is how a test makes sure a DNI is absent.
    ''' </summary>
    Private Shared Function NuevaPersona(dni As String, nombres As String) As Persona
        Dim cmd As New OdbcCommand("DELETE FROM persona WHERE cia = ? AND dni = ?")
        cmd.Parameters.AddWithValue("cia", Cia)
        cmd.Parameters.AddWithValue("dni", dni)
        BaseDatos.Execute(cmd)
        Return New Persona With {.Cia = Cia, .DNI = dni, .ApePaterno = "Quispe", .ApeMaterno = "Mamani", .Nombres = nombres}
    End Function

    Private Shared Function ComandoNombres(dni As String) As OdbcCommand
        Dim cmd As New OdbcCommand("SELECT nombres FROM persona WHERE cia = ? AND dni = ?")
        cmd.Parameters.AddWithValue("cia", Cia)
        cmd.Parameters.AddWithValue("dni", dni)
        Return cmd
    End Function

    Private Shared Function ComandoInsertar(p As Persona) As OdbcCommand
        ' ODBC binds ? markers by position, so the repeated name does not matter. The five values
        ' fill the markers around the literal 0 in Persona order, with Cia passed as text.
        Dim cmd As New OdbcCommand("call pa_Insert_Persona_dni(?,0,?,?,?,?)")
        For Each valor In {CStr(p.Cia), p.DNI, p.ApePaterno, p.ApeMaterno, p.Nombres}
            cmd.Parameters.AddWithValue("p", valor)
        Next
        Return cmd
    End Function

    <Fact>
    Public Sub Registrar_LuegoBuscar()
        Dim bl As New PersonaBL
        Dim ret = bl.Insert_Persona(NuevaPersona("90000001", "Rosa"))
        Assert.True(ret.Dato)
        Assert.Equal("El Cliente ha sido registrado", ret.Msg)
        Assert.Equal("90000001", bl.Select_Persona_by_DNI(New Persona With {.Cia = Cia, .DNI = "90000001"}).DNI)
        ' Deleting 90000009 without inserting it shows that a missing DNI makes the lookup return
        ' Nothing.
        NuevaPersona("90000009", "")
        Assert.Null(bl.Select_Persona_by_DNI(New Persona With {.Cia = Cia, .DNI = "90000009"}))
    End Sub

    <Fact>
    Public Sub Modificar_SinCambiosNoModificaNada()
        Dim bl As New PersonaBL
        Dim p = NuevaPersona("90000002", "Juan")
        bl.Insert_Persona(p)
        p.Nombres = "Juan Carlos"
        Assert.Equal("El Cliente ha sido modificado", bl.Update_Persona(p).Msg)
        ' Saving the same data a second time must fail with Dato False, while the first change
        ' stays stored.
        Dim ret = bl.Update_Persona(p)
        Assert.False(ret.Dato)
        Assert.Equal("No se puedo modificar el cliente con DNI 90000002, no ha modificado ningún dato.", ret.Msg)
        Assert.Equal("Juan Carlos", BaseDatos.GetDataScalar(ComandoNombres("90000002")))
    End Sub

    <Fact>
    Public Sub BaseDatos_ConsultasPorTextoYPorComando()
        Assert.Equal(1, BaseDatos.Execute(ComandoInsertar(NuevaPersona("90000003", "Ana"))))
        ' A self-assignment changes no value, and the test expects Execute to report 0 rows for
        ' it.
        Assert.Equal(0, BaseDatos.Execute("UPDATE persona SET nombres = nombres"))

        Using dr = BaseDatos.GetDataReader(ComandoNombres("90000003"))
            Assert.True(dr.Read())
            Assert.Equal("Ana", dr(0))
        End Using
        ' The same query through a data set and through a scalar must give the same first value.
        Assert.Equal("Ana", BaseDatos.GetDataSet(ComandoNombres("90000003")).Tables(0).Rows(0)(0))
        Assert.Equal("Ana", BaseDatos.GetDataScalar(ComandoNombres("90000003")))

        Dim total = CInt(BaseDatos.GetDataScalar("SELECT COUNT(*) FROM persona"))
        Assert.True(total > 0)
        Assert.Contains(BaseDatos.GetDataSet("SELECT dni FROM persona").Tables(0).Rows.Cast(Of DataRow), Function(r) r(0) = "90000003")

        ' Null columns come back as an empty date, 0 and an empty string, whether read by index or
        ' by column name.
        Using dr = BaseDatos.GetDataReader("SELECT NULL AS fecha, NULL AS numero, NULL AS texto")
            Assert.True(dr.Read())
            Assert.False(BaseDatos.GetDateValue(dr, 0).HasValue)
            Assert.Equal(0, BaseDatos.GetNumericValue(dr, 1))
            Assert.Equal("", BaseDatos.GetStringValue(dr, 2))
            Assert.Equal("", BaseDatos.GetStringValue(dr, "texto"))
        End Using

        ' A missing command, or one without text, must raise ArgumentException rather than reach
        ' the database.
        Assert.Throws(Of ArgumentException)(Function() BaseDatos.GetDataReader(CType(Nothing, OdbcCommand)))
        Assert.Throws(Of ArgumentException)(Function() BaseDatos.Execute(New OdbcCommand()))
    End Sub

    <Fact>
    Public Sub BaseDatos_ExecuteDentroDeUnaTransaccion()
        Dim bl As New PersonaBL
        Dim p = NuevaPersona("90000004", "Luis")
        ' False runs first. Its rollback leaves the DNI absent, which lets the committed insert in
        ' the second pass succeed, and the lookup after each pass checks which outcome persisted.
        For Each confirmar In {False, True}
            Using cn = BaseDatos.GetConnection(), tx = cn.BeginTransaction()
                Assert.Equal(1, BaseDatos.Execute(ComandoInsertar(p), tx))
                If confirmar Then tx.Commit() Else tx.Rollback()
            End Using
            Assert.Equal(confirmar, bl.Select_Persona_by_DNI(p) IsNot Nothing)
        Next
    End Sub

End Class
