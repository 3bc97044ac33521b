' Keeps a local license record and works out the dates used to judge it. Each license is one
' DocCNX row in ELDATIA, keyed by license number. Its encrypted L1 column holds six
' space-separated fields: license, start date, expiry, type, last validation and the expiry taken
' from ConsultarApiSaint. InsertarReg builds that string from the cloud MySQL product row, the
' Dias functions and TipoLic read single fields back by position, and ConsultarCNX loads all six
' into the shared CNX object. ValidarLicencia is the entry point and returns 1 only when
' ValidarLicAPP accepts a matching, unexpired record.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient
Module Licencia
    Public ID_Client As String 'Codigo Unico del cliente
    Public DiasVencLic As Integer
    ''' <summary>
    ''' Reference day for DiasSinValidar, DiasLic, DiasLicApi and FechaActual. It must be assigned
    ''' before they run, or they measure from the default Date value.
    ''' </summary>
    Public FechaSaint As Date
    ''' <summary>
    ''' Shared holder filled by ConsultarCNX; ValidarLicAPP reads it right after each ConsultarCNX
    ''' call.
    ''' </summary>
    Public CNX As New Consulta_CNX_APP
    Public Sub CrearTablaReg()
        Conexion()
        ' OBJECT_ID guards the CREATE, so calling this on every installation leaves an existing
        ' table and its rows untouched.
        Dim queryInsert = "USE ELDATIA
	             IF OBJECT_ID (N'dbo.DocCNX', N'U') IS NULL
                 CREATE TABLE DocCNX( 
                 CNX VARCHAR(80) PRIMARY KEY NOT NULL,
                 L1 VARCHAR(150));"

        Dim cmdInsert As New SqlCommand(queryInsert, cnn)

        Try
            cmdInsert.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de CNX", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns the cloud server's current day with the time dropped. It returns the default Date
    ''' value on any error, or when no row comes back, and shows no message.
    ''' </summary>
    Function FechaNube() As Date
        ConexMysql()
        Dim Query = "select now()"
        Dim cmdMysql As New MySqlCommand(Query, cnnMysql)
        Dim Fecha As MySqlDataReader

        Try
            Fecha = cmdMysql.ExecuteReader
            Dim fecha1 As Date
            If Fecha.Read = True Then
                fecha1 = Format(Fecha.Item("now()"), "yyyy-MM-dd")
            End If
            Return fecha1
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Picks the later of the newest type A SAFACT date and the newest type H SACOMP date, but
    ''' never earlier than today. If one is three days ahead of today and the other was yesterday,
    ''' the future one is returned; if both are past, today is returned. ISNULL turns an empty table
    ''' into GETDATE.
    ''' </summary>
    Public Function VerFechaSaint() As Date
        Conexion()
        Dim Query = "SET DATEFORMAT YMD;
                  SELECT MesCurso,
                  (SELECT TOP 1 ISNULL(MAX(FechaE),GETDATE()) FROM SAFACT WITH (NOLOCK) WHERE TipoFac='A') SAFACT,
                  (SELECT TOP 1 ISNULL(MAX(FechaE),GETDATE()) FROM SACOMP WITH (NOLOCK) WHERE TipoCom='H') SACOMP
                  FROM SACONF"
        Dim cmdSaint As New SqlCommand(Query, cnn)

        Dim Time As Integer = 1800
        cmdSaint.CommandType = CommandType.Text

        'setting the value to the property
        cmdSaint.CommandTimeout = Time
        Dim Fecha As SqlDataReader
        Try
            Fecha = cmdSaint.ExecuteReader
            Dim fecha1, fecha2, fecha3 As Date
            Dim fechaHoy As Date = Format(Now, "yyyy-MM-dd")
            If Fecha.Read = True Then
                fecha1 = Format(Fecha.Item("SAFACT"), "yyyy-MM-dd")
                fecha2 = Format(Fecha.Item("SACOMP"), "yyyy-MM-dd")
            End If

            If CDate(fecha1) > CDate(fecha2) Then
                fecha3 = fecha1
            Else
                fecha3 = fecha2
            End If

            If CDate(fecha3) < CDate(fechaHoy) Then
                fecha3 = fechaHoy
            End If
            Return Format(fecha3, "yyyy-MM-dd")
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver fecha Saint", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns whichever is later: the cloud date or the module's FechaSaint. If the cloud read
    ''' fails, FechaNube yields the default Date value, so FechaSaint wins.
    ''' </summary>
    Public Function FechaActual() As Date
        Try
            Dim fechaNubeActual As Date = FechaNube()
            Dim fechaSaintActual As Date = FechaSaint
            Dim fechaFin As Date

            If fechaNubeActual >= fechaSaintActual Then
                fechaFin = fechaNubeActual
            Else
                fechaFin = fechaSaintActual
            End If

            Return fechaFin

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver fecha actual", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Days from the last validation date (field 4 of L1) up to FechaSaint; a validation five days
    ''' before FechaSaint gives 5. Returns 0 when the license has no DocCNX row.
    ''' </summary>
    Function DiasSinValidar() As Integer
        Try
            Dim Licencia As String = My.Settings.LicenSaintClient
            Dim dias As Integer
            Dim TablCNX As DataTable = MostrarCNX(Licencia)
            If TablCNX.Rows.Count > 0 Then
                Dim fechaUltimaV As Date = CDate(Split(Desencriptar(TablCNX.Rows(0).Item("L1").ToString), " ")(4))
                dias = DateDiff(DateInterval.Day, fechaUltimaV, FechaSaint)
            End If
            Return dias
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver dias sin validar", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Days from FechaSaint to the stored app expiry (field 2). An expiry ten days after FechaSaint
    ''' gives 10, and an expiry already passed gives a negative count.
    ''' </summary>
    Function DiasLic() As Integer
        Try
            Dim Licencia As String = My.Settings.LicenSaintClient
            Dim dias As Integer
            Dim TablCNX As DataTable = MostrarCNX(Licencia)
            If TablCNX.Rows.Count > 0 Then
                Dim Api_ExpLIc As Date = CDate(Split(Desencriptar(TablCNX.Rows(0).Item("L1").ToString), " ")(2))
                dias = DateDiff(DateInterval.Day, FechaSaint, Api_ExpLIc)
            End If
            Return dias
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver dias licencia", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Same count as DiasLic, but toward field 5, the expiry stored from the API lookup.
    ''' </summary>
    Function DiasLicApi() As Integer 'Dias restantes
        Try
            Dim Licencia As String = My.Settings.LicenSaintClient
            Dim dias As Integer
            Dim TablCNX As DataTable = MostrarCNX(Licencia)
            If TablCNX.Rows.Count > 0 Then
                Dim Api_ExpLIc As Date = CDate(Split(Desencriptar(TablCNX.Rows(0).Item("L1").ToString), " ")(5))
                dias = DateDiff(DateInterval.Day, FechaSaint, Api_ExpLIc)
            End If
            Return dias
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver dias licencia api", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Field 3 of L1 as a number; ConsultarCNX labels 0 as demo and 1 as a full license.
    ''' </summary>
    Function TipoLic() As Integer
        Try
            Dim Licencia As String = My.Settings.LicenSaintClient
            Dim dias As Integer
            Dim TablCNX As DataTable = MostrarCNX(Licencia)
            If TablCNX.Rows.Count > 0 Then
                dias = CInt(Split(Desencriptar(TablCNX.Rows(0).Item("L1").ToString), " ")(3))
            End If
            Return dias
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver dias licencia", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return 0
        End Try
    End Function
    ''' <summary>
    ''' Fetches the cloud product row for this installation's serial (My.Settings.Serial) and the
    ''' given license. On any failure it returns Nothing without a message, so callers that index
    ''' Rows(0) raise an error into their own handler.
    ''' </summary>
    Function MostrarProdRegNube(Licen As String) As DataTable
        Try
            ConexMysql()
            CmdMysql = New MySqlCommand("SELECT * FROM DMXREGPROD WHERE SeriProd=@SeriProd AND LicenSaint=@LicenSaint")
            CmdMysql.Parameters.AddWithValue("@SeriProd", My.Settings.Serial)
            CmdMysql.Parameters.AddWithValue("@LicenSaint", Licen)
            CmdMysql.Connection = cnnMysql
            ' A SELECT run through ExecuteNonQuery returns -1, which converts to True, so the
            ' adapter runs the query again to fill the table.
            If CmdMysql.ExecuteNonQuery Then
                Using dataTabla As New DataTable
                    Using Adaptador As New MySqlDataAdapter(CmdMysql)
                        Adaptador.Fill(dataTabla)
                        Return dataTabla
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            Return Nothing
        End Try
    End Function
    ''' <summary>
    ''' Every field is formatted yyyy-MM-dd before joining, so no field contains a space. Splitting
    ''' on spaces in the readers then puts each value back at a fixed index from 0 to 5.
    ''' </summary>
    Sub InsertarReg() 'ENVIO LOS DATOS A LA BASE DE DATOS LOCAL
        Try
            Dim LicenciaSaint As String = MostrarSaconf.Rows(0).Item("NroSerial").ToString
            Dim TablaProd As DataTable = MostrarProdRegNube(LicenciaSaint)
            Dim Api_FecIniLic As Date = CDate(TablaProd.Rows(0).Item("FechaIni").ToString)
            Dim Api_ExpLIc As Date = CDate(TablaProd.Rows(0).Item("FechaFin").ToString)
            Dim Api_TipoLic As String = TablaProd.Rows(0).Item("TipoLic").ToString

            Dim FecIniLic As String = Format(Api_FecIniLic, "yyyy-MM-dd")
            Dim FechaExpiraLic As String = Format(Api_ExpLIc, "yyyy-MM-dd")
            Dim FechaUltV As String = Format(FechaNube, "yyyy-MM-dd")

            ' With ValApiSaint set to "1" the external lookup supplies field 5, and a blank result
            ' falls back to the cloud expiry. Any other value always copies the cloud expiry into
            ' field 5.
            If TablaProd.Rows(0).Item("ValApiSaint").ToString = "1" Then
                ConsultarApiSaint(LicenciaSaint)

                If ApiSaintWeb.Api_ExpLIc = "" Then
                    ApiSaintWeb.Api_ExpLIc = FechaExpiraLic
                End If
            Else
                ApiSaintWeb.Api_ExpLIc = FechaExpiraLic
            End If
            Dim FechExpLicSaint As String = ApiSaintWeb.Api_ExpLIc
            Dim Datos As String
            Datos = LicenciaSaint & " " & FecIniLic & " " & FechaExpiraLic & " " & Api_TipoLic & " " & FechaUltV & " " & FechExpLicSaint
            Datos = Encriptar(Datos)
            ' MERGE keyed on the license number updates an existing row or inserts a new one, so
            ' repeated calls keep exactly one row per license.
            Dim queryInsert = "USE ELDATIA
                      MERGE DocCNX
                      USING (SELECT @CNX AS CNX) AS SRC ON SRC.CNX = DocCNX.CNX
                      WHEN MATCHED THEN
                      UPDATE SET L1 = @L1
                      WHEN NOT MATCHED THEN
                      INSERT (CNX,L1) VALUES (@CNX,@L1);"

            ' Opened after MostrarSaconf, which opens and closes the shared cnn itself.
            Conexion()
            Dim cmd As New SqlCommand(queryInsert, cnn)
            cmd.Parameters.AddWithValue("@CNX", LicenciaSaint)
            cmd.Parameters.AddWithValue("@L1", Datos)
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Registro CNX", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub
    ''' <summary>
    ''' Returns all DocCNX rows for the license, or an empty table when none match. The Dias
    ''' functions and TipoLic treat an empty table as 0.
    ''' </summary>
    Function MostrarCNX(Licencia As String) As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("USE ELDATIA
                                  SELECT * FROM DocCNX WHERE CNX=@CNX")
            cmd.Parameters.AddWithValue("@CNX", Licencia)
            cmd.Connection = cnn
            If cmd.ExecuteNonQuery Then
                Using dataTabla As New DataTable
                    Using Adaptador As New SqlDataAdapter(cmd)
                        Adaptador.Fill(dataTabla)
                        Return dataTabla
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar CNX", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns "" when the license has no row; ValidarLicAPP relies on that value to decide whether
    ''' to insert one. Errors return the exception text instead of raising it.
    ''' </summary>
    Function ConsultarCNX(ByRef LicenciaSaint_F As String) As String
        Dim Registro As String = ""
        Conexion()

        Dim Query = "USE ELDATIA
                 SELECT * FROM DocCNX WHERE CNX=@CNX"
        Dim cmdSaint As New SqlCommand(Query, cnn)
        cmdSaint.Parameters.AddWithValue("@CNX", LicenciaSaint_F)
        Try
            Dim consulta As SqlDataReader
            consulta = cmdSaint.ExecuteReader
            If consulta.Read = True Then
                Registro = Desencriptar(consulta.Item("L1").ToString)
                Dim data() As String = Split(Registro, " ")
                CNX.LicenciaGuardada = data(0)
                CNX.FechaIni = data(1)
                CNX.FechaExp = data(2)
                CNX.TipoLic = data(3)
                CNX.FechaUltV = data(4)
                CNX.FechaExpLicSaint = data(5)
                ' Days remaining are counted from VerFechaSaint, not from the FechaSaint field. An
                ' expiry three days past that date gives 3, and an expiry on that same day gives
                ' 0, which counts as expired.
                CNX.DiasLicApp = DateDiff(DateInterval.Day, VerFechaSaint, CNX.FechaExp)

                ' Type codes "0" and "1" become demo or full labels, active when more than zero
                ' days remain; any other code is shown as stored.
                Dim status As String = CNX.TipoLic
                If status = "0" And CNX.DiasLicApp <= 0 Then
                    status = "Demo Vencido"
                End If
                If status = "0" And CNX.DiasLicApp > 0 Then
                    status = "Demo Activo"
                End If
                If status = "1" And CNX.DiasLicApp <= 0 Then
                    status = "Vencida"
                End If
                If status = "1" And CNX.DiasLicApp > 0 Then
                    status = "Activa"
                End If
                Registro = "Datos de registro local CNX de APP" & vbNewLine &
                "Licencia actual: " & LicenciaSaint_F & vbNewLine &
                "Licencia Registrada con APP: " & CNX.LicenciaGuardada & vbNewLine &
                "Fecha de inicio: " & CNX.FechaIni & vbNewLine &
                "Fecha de expiración: " & CNX.FechaExp & vbNewLine &
                "Dias de Licencia: " & CNX.DiasLicApp & vbNewLine &
                "Tipo de licencia: " & status & vbNewLine &
                "Fecha ultima validación: " & CNX.FechaUltV & vbNewLine &
                "Fecha expiración licencia Saint: " & CNX.FechaExpLicSaint & vbNewLine &
                "Serial APP: " & My.Settings.Serial
            End If
            Return Registro
        Catch ex As Exception
            Return ex.Message
        Finally
            ' VerFechaSaint replaces the shared cnn, so this query's own connection is closed.
            If cmdSaint.Connection.State = ConnectionState.Open Then
                cmdSaint.Connection.Close()
            End If
        End Try
    End Function
    ''' <summary>
    ''' Returns 1 only when the API checks pass, or are switched off, and ValidarLicAPP accepts the
    ''' record. No internet, no cloud connection (Conectado1 other than 1) or a failed API status
    ''' all return 0.
    ''' </summary>
    Public Function ValidarLicencia() As Integer
        Dim valor As Integer = 0
        Dim conexionI As Boolean = ConexionInternet()
        Dim LIC_SAINT_F As String = My.Settings.LicenSaintClient

        If conexionI = False Then ' SI NO HAY INTERNET
            MsgBox("Sin Conexión a internet para validar licencia revise y vuelva a intentar!!!", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        ConexMysql()
        If Conectado1 = 1 Then

            If VerCampoProdNube("ValApiSaint") = "1" Then 'Validar Siempre

                Dim Json1 As String = ConsultarApiSaint(LIC_SAINT_F)

                ' A StatusConsulta other than "0" means the lookup itself failed, and its JSON
                ' text is shown as the message.
                If ApiSaintWeb.ApiSaint.StatusConsulta <> "0" Then
                    MsgBox(Json1, MsgBoxStyle.Critical, "Licencia Saint Invalida")

                ElseIf ApiSaintWeb.ApiSaint.StatusLic = "0" Then 'retorna que la licencia esta vencida y no se le renueva o no se le renueva
                    Dim FechaExpNube As Date = Now
                    Dim FechaNubeActual As Date = FechaNube()

                    ' When the API gives no valid expiry date, the cloud date is used for it. Both
                    ' then fall on the same day, so the "expired" text below is not appended.
                    If IsDate(ApiSaintWeb.ApiSaint.FechaExp) = False Then
                        FechaExpNube = FechaNube()
                    Else
                        FechaExpNube = ApiSaintWeb.ApiSaint.FechaExp
                    End If

                    If FechaExpNube < FechaNubeActual Then
                        Json1 &= vbCrLf & vbCrLf & "Licencia Saint Vencida" & vbCrLf & "Caduco el día " & FechaExpNube & vbCrLf & "Debe actualizar la misma para seguir disfrutando de este producto"
                    End If

                    MsgBox(Json1, MsgBoxStyle.Critical, "Licencia Saint Invalida")
                Else 'Valida que la licencia esta activa y puede seguir usando app saint
                    valor = ValidarLicAPP(LIC_SAINT_F)
                End If
            Else
                valor = ValidarLicAPP(LIC_SAINT_F)
            End If
        End If
        Return valor
    End Function
    ''' <summary>
    ''' A missing record is inserted first and the user is asked to validate again, so the first
    ''' attempt always returns 0. A record saved under a different license also returns 0, and shows
    ''' no message.
    ''' </summary>
    Function ValidarLicAPP(ByRef LIC_SAINT_F As String) As Integer

        Dim valor As Integer = 0

        If ConsultarCNX(LIC_SAINT_F) = "" Then 'Insertar Licencia
            InsertarReg()
            MsgBox("Licencia no registrada en base de datos local" & vbNewLine & "Presione el boton de validación nuevamente para validar!!!", MsgBoxStyle.Exclamation)
            Exit Function
        End If

        'Verificar si la Licencia a cambiado
        If CNX.LicenciaGuardada = LIC_SAINT_F Then
            ' Rewrites the record and the last-validation date, then reloads CNX so DiasLicApp
            ' reflects the fresh dates.
            InsertarReg()
            UpdateUltValidac()
            ConsultarCNX(LIC_SAINT_F)
            Dim DiasLic As Integer = CNX.DiasLicApp

            Dim Demo As String = ""
            If CNX.TipoLic = "0" Then
                Demo = "Demo "
            End If

            If DiasLic <= 0 Then
                MsgBox("Licencia " & Demo & "Vencida Llame a su representante Saint para su activación!!!", MsgBoxStyle.Critical, "Licencia de APP vencida")

            Else
                MsgBox("Licencia " & Demo & "validada correctamente!!!" & vbNewLine & DiasLic & " Dias disponible", MsgBoxStyle.Information)
                valor = 1
            End If
        End If
        Return valor
    End Function
End Module
