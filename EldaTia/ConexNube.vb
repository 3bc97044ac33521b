' Reads and writes a cloud MySQL database of clients (DMXCLIENT) and product registrations
' (DMXREGPROD). Each routine opens the shared module connection through ConexMysql, runs one
' command and closes that connection in its Finally block. The existence checks return a row
' count, and the two upsert routines use it to choose between INSERT and UPDATE. The check has to
' run before the upsert reopens the connection, because ConexMysql replaces cnnMysql.
' InsertarRegConexNube stores the license serial in My.Settings, and VerCampoProdNube and
' UpdateUltValidac later use that value, with Serial, as the row key.
Imports MySql.Data.MySqlClient

Module ConexNube

    ''' <summary>
    ''' Shared by every routine here and replaced with a new instance on each ConexMysql call.
    ''' </summary>
    Public cnnMysql As New MySqlConnection
    ''' <summary>
    ''' Only MostrarClieNube uses this shared command; the other routines build local commands.
    ''' </summary>
    Public CmdMysql As New MySqlCommand
    Public Conectado As Boolean
    ''' <summary>
    ''' Set to 1 after a successful open and to 0 after a failed one.
    ''' </summary>
    Public Conectado1 As Integer

    ''' <summary>
    ''' Declared without a return type, so it returns a boxed Boolean. The callers in this module
    ''' ignore that value and rely on later command execution to fail when the open failed.
    ''' </summary>
    Public Function ConexMysql()

        Try
            ' Process-wide setting for HTTP requests made through ServicePointManager; it does not
            ' change how the MySQL connection behaves.
            System.Net.ServicePointManager.Expect100Continue = False
            ' A fresh connection object on every call, so commands bound to an earlier cnnMysql
            ' keep pointing at that old, possibly closed, instance.
            cnnMysql = New MySqlConnection("server=db.example; Database=app_database; user id=app_user; password=YOUR_PASSWORD; port=3306;")
            cnnMysql.Open()
            Conectado1 = 1
            Return True
        Catch ex As Exception
            Conectado1 = 0
            ' Replaces each connection value that can appear in the exception text with a generic
            ' label before showing the message.
            MessageBox.Show(Replace(Replace(Replace(Replace(ex.Message, "db.example", "Servidor_Web_FE"), "app_database", "Base_Datos_FE"), "app_user", "Usuario_FE"), "YOUR_PASSWORD", "Password_FE"), "Alerta de Conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return False
        End Try

    End Function

    ''' <summary>
    ''' Returns the active channel row(s) for a client ID, or Nothing on error or when the first
    ''' execution reports 0. The filter EsCanal=1 AND Status=1 means rows created by
    ''' InsertarClienteNube, which inserts 0,0, are not returned here until those flags change.
    ''' </summary>
    Public Function MostrarClieNube(ID_Client As String) As DataTable

        Form2.ProgressBar2.Maximum = 100
        Form2.ProgressBar2.Minimum = 0

        Try

            Form2.ProgressBar2.Visible = True

            Form2.ProgressBar2.Value = 10

            ConexMysql()

            Form2.ProgressBar2.Value = 20

            CmdMysql = New MySqlCommand("SELECT * FROM DMXCLIENT WHERE ID_Client=@ID_Client AND EsCanal=1 AND Status=1")
            CmdMysql.Parameters.AddWithValue("@ID_Client", ID_Client)
            CmdMysql.Connection = cnnMysql

            ' The SELECT runs once through ExecuteNonQuery and, if that reports a non-zero value,
            ' runs again through the adapter to fill the table.
            If CmdMysql.ExecuteNonQuery <> 0 Then

                Form2.ProgressBar2.Value = 40

                Using DTab As DataTable = New DataTable
                    Form2.ProgressBar2.Value = 60
                    Using Adp As MySqlDataAdapter = New MySqlDataAdapter(CmdMysql)
                        Adp.Fill(DTab)
                        Form2.ProgressBar2.Value = 100
                        Form2.ProgressBar2.Visible = False
                        Return DTab
                    End Using
                End Using
            End If

            Return Nothing

        Catch ex As Exception
            ' The bar is hidden on failure as well as on success, so it does not stay on screen
            ' after an exception.
            Form2.ProgressBar2.Visible = False
            Return Nothing
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close() 'Se cierra la conexión
            End If
        End Try
    End Function

    ''' <summary>
    ''' Campo is a column name of DMXREGPROD. The method returns that column from the first row
    ''' matching the stored license and serial, "" when no row matches, and Nothing (after a
    ''' message) on any error, including an unknown column name.
    ''' </summary>
    Public Function VerCampoProdNube(ByRef Campo As String) As String

        ' Opened before the Try. If the open fails, ExecuteReader throws inside the Try and the
        ' catch handles it.
        ConexMysql()

        Dim MostrarCampo As String = ""

        Dim LicenSaint As String = My.Settings.LicenSaintClient
        Dim Serial As String = My.Settings.Serial

        Dim matrizSelect As String = "SELECT * FROM DMXREGPROD WHERE LicenSaint = @LicenSaint AND SeriProd=@SeriProd"
        Dim com As New MySqlCommand(matrizSelect, cnnMysql)
        com.Parameters.AddWithValue("@LicenSaint", LicenSaint)
        com.Parameters.AddWithValue("@SeriProd", Serial)

        Try

            Dim LectorMysql As MySqlDataReader = com.ExecuteReader

            If LectorMysql.Read() Then
                MostrarCampo = LectorMysql.Item(Campo).ToString()
            End If

            Return MostrarCampo 'Si retorna un string valido el registro existe y se procede a comparar si coincide con otro valor

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver campo en nube", MessageBoxButtons.OK, MessageBoxIcon.Error)

            Return Nothing

        Finally

            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close() 'Se cierra la conexión
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the number of DMXREGPROD rows for this installation's license and serial as text,
    ''' for example "0" or "1". COUNT always yields one row, so the result is a number unless the
    ''' query fails, in which case it returns Nothing.
    ''' </summary>
    Public Function ExisteReg() As String

        ConexMysql()

        ' Outside the Try, so an empty MostrarSaconf result throws to the caller.
        Dim LicenSaint As String = MostrarSaconf.Rows(0).Item("NroSerial").ToString
        Dim Serial As String = My.Settings.Serial

        Dim matrizSelect As String = "SELECT COUNT(ID) ID FROM DMXREGPROD WHERE LicenSaint = @LicenSaint AND SeriProd=@SeriProd"
        Dim com As New MySqlCommand(matrizSelect, cnnMysql)
        com.Parameters.AddWithValue("@LicenSaint", LicenSaint)
        com.Parameters.AddWithValue("@SeriProd", Serial)

        Try

            Dim LectorMysql As MySqlDataReader = com.ExecuteReader

            Dim ID_Reg As String = ""

            If LectorMysql.Read() Then
                ID_Reg = LectorMysql.Item("ID")
            End If

            Return ID_Reg 'Si retorna un string valido el registro existe y se procede a comparar si coincide con otro valor

        Catch ex As Exception

            Return Nothing

        Finally

            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close() 'Se cierra la conexión
            End If
        End Try
    End Function

    ''' <summary>
    ''' Counts DMXCLIENT rows whose ID_Client equals Api_Rif. The count is returned as text, and
    ''' Nothing is returned on error.
    ''' </summary>
    Public Function ExisteCliente() As String

        ConexMysql()

        Dim Rif As String = Api_Rif

        Dim matrizSelect As String = "SELECT COUNT(ID_Client) ID_Client FROM DMXCLIENT WHERE ID_Client = @ID_Client"
        Dim com As New MySqlCommand(matrizSelect, cnnMysql)
        com.Parameters.AddWithValue("@ID_Client", Rif)

        Try

            Dim LectorMysql As MySqlDataReader = com.ExecuteReader

            Dim ID_Cliente As String = ""

            If LectorMysql.Read() Then
                ID_Cliente = LectorMysql.Item("ID_Client")
            End If

            Return ID_Cliente 'Si retorna un string valido el registro existe y se procede a comparar si coincide con otro valor

        Catch ex As Exception

            Return Nothing

        Finally

            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close() 'Se cierra la conexión
            End If
        End Try
    End Function

    ''' <summary>
    ''' Inserts or updates the cloud client row for Api_Rif. Local company data is preferred, with
    ''' the Api_ values used as fallbacks.
    ''' </summary>
    Public Sub InsertarClienteNube()

        ' Must run before ConexMysql. ExisteCliente opens and closes its own connection, and
        ' ConexMysql then creates the one comSql uses. If the order were reversed, comSql would be
        ' bound to the connection ExisteCliente just closed.
        Dim ID_Cliente As Integer = ExisteCliente()

        ConexMysql()

        Dim Saconf As DataTable = MostrarSaconf()
        Dim Regiones As DataTable = MostrarRegionesSaconf()

        Dim ID_Client As String = Api_Rif
        Dim Descrip As String = Api_DescripEmp
        Dim Direc1 As String = Saconf.Rows(0).Item("Direc1").ToString
        Dim Direc2 As String = Saconf.Rows(0).Item("Direc2").ToString

        Dim Direc_Final As String = Direc1 & " " & Direc2

        ' With both address lines empty the concatenation is " ", so the API address is used. If
        ' only one line is empty, for example "Av 1" and "", the result "Av 1 " is kept.
        If Direc_Final = " " Or Direc_Final = "" Then
            Direc_Final = Api_DirecEmp
        End If

        Dim Telf As String = Saconf.Rows(0).Item("Telef").ToString
        Dim TelCel As String = Api_Telefono
        Dim Email As String = Saconf.Rows(0).Item("Email").ToString

        If Email = "" Then
            Email = Api_Email
        End If

        Dim Ciudad As String = Regiones.Rows(0).Item("Ciudad").ToString
        Dim Estado As String = Regiones.Rows(0).Item("Estado").ToString
        ' Pais comes from the form's combo text, and Represent comes from TextBox6;
        ' InsertarRegConexNube reuses TextBox6 as ID_Canal.
        Dim Pais As String = Form2.ComboBox1.Text
        Dim Represent As String = Form2.TextBox6.Text

        ' New clients get the RIF as both ID_Client and IdFiscal and start with EsCanal=0 and
        ' Status=0.
        Dim consultaInsert As String =
            "INSERT INTO DMXCLIENT (ID_Client,IdFiscal,Descrip,Direc,Telf,TelCel,Email,Ciudad,Estado,Pais,Represent,FechaAct,EsCanal,Status)
                    VALUES (
				    @ID_Client,
                    @ID_Client,
                    @Descrip,
                    @Direc,
                    @Telf,
                    @TelCel,
                    @Email,
                    @Ciudad,
                    @Estado,
                    @Pais,
                    @Represent,
                    NOW(),0,0);"

        ' The update leaves Descrip, FechaAct and the flags unchanged.
        Dim consultaUpdate As String =
            "UPDATE DMXCLIENT SET Direc=@Direc,Ciudad=@Ciudad,Estado=@Estado,Pais=@Pais,Telf=@Telf,TelCel=@TelCel,Email=@Email,Represent=@Represent WHERE ID_Client = @ID_Client;"

        Dim Sql As String

        ' Only a count of exactly 1 selects the update. A count of 0, or a duplicate count such as
        ' 2, selects the insert.
        If ID_Cliente = 1 Then
            Sql = consultaUpdate
        Else
            Sql = consultaInsert
        End If

        Dim comSql As New MySqlCommand(Sql, cnnMysql)
        comSql.Parameters.AddWithValue("@ID_Client", ID_Client)
        comSql.Parameters.AddWithValue("@Descrip", Descrip)
        comSql.Parameters.AddWithValue("@Direc", Direc_Final)
        comSql.Parameters.AddWithValue("@Telf", Telf)
        comSql.Parameters.AddWithValue("@TelCel", TelCel)
        comSql.Parameters.AddWithValue("@Email", Email)
        comSql.Parameters.AddWithValue("@Ciudad", Ciudad)
        comSql.Parameters.AddWithValue("@Estado", Estado)
        comSql.Parameters.AddWithValue("@Pais", Pais)
        comSql.Parameters.AddWithValue("@Represent", Represent)

        Try
            comSql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close() 'Se cierra la conexión
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Registers or refreshes this installation's product row, keyed by the local license serial
    ''' (NroSerial) and My.Settings.Serial.
    ''' </summary>
    Public Sub InsertarRegConexNube()

        ' Same ordering rule as in InsertarClienteNube: the count is taken before the connection
        ' that comSql uses is opened.
        Dim ID_Reg As Integer = ExisteReg()

        ConexMysql()

        Dim ID_Canal As String
        Dim Producto As String
        Dim Saconf As DataTable = MostrarSaconf()
        Dim LicenSaint As String = Saconf.Rows(0).Item("NroSerial").ToString
        Dim KeySaint As String = Saconf.Rows(0).Item("KeySerial").ToString
        Dim VersProd As String = Saconf.Rows(0).Item("IdVersion").ToString
        Dim MesCurso As String = Saconf.Rows(0).Item("MesCurso").ToString
        Dim ID_Client As String = Api_Rif
        ' The application version without dots, for example "1.2.3" becomes "123"; this value, not
        ' the IdVersion column from Saconf, is sent as VersProd.
        Dim IdVersion As String = Replace(Conex.IdVersion, ".", "")
        Dim Estacion As String = Form2.TextBox2.Text
        Dim SeriProd As String = My.Settings.Serial
        ID_Canal = Form2.TextBox6.Text
        Producto = "ELDATIA"
        Dim Consultor As String = Form2.Label20.Text

        ' Saved so that VerCampoProdNube and UpdateUltValidac look up the same row this routine
        ' writes.
        My.Settings.LicenSaintClient = LicenSaint

        My.Settings.Save()

        ' A new registration starts a 30-day period: FechaIni is now, FechaFin is now plus 30
        ' days, and DiasLic is 30.
        Dim consultaInsert As String =
            "INSERT INTO DMXREGPROD (ID_Canal,ID_Client,Producto,VersProd,SeriProd,FechaInst,FechaIni,FechaFin,DiasLic,LicenSaint,
                    KeySaint,MesCurso,Estacion,Consultor,UltValidac) 
				    VALUES (
				    @ID_Canal,
                    @ID_Client,
                    'ELDATIA',
                    @VersProd,
                    @SeriProd,
                    NOW(),
                    NOW(),
                    ADDDATE(NOW(), INTERVAL 30 DAY),
                    30,
                    @LicenSaint,
                    @KeySaint,
                    @MesCurso,
                    @Estacion,
                    @Consultor,
                    NOW())"

        ' The update leaves the license dates and UltValidac unchanged, so re-registering does not
        ' restart the 30-day period.
        Dim consultaUpdate As String =
            "UPDATE DMXREGPROD SET ID_Canal = @ID_Canal,ID_Client = @ID_Client, VersProd = @VersProd, KeySaint = @KeySaint, 
                  MesCurso = @MesCurso, Estacion = @Estacion, Consultor = @Consultor
                  WHERE LicenSaint = @LicenSaint AND SeriProd=@SeriProd;"

        Dim Sql As String

        If ID_Reg = 1 Then
            Sql = consultaUpdate
        Else
            Sql = consultaInsert
        End If

        Dim comSql As New MySqlCommand(Sql, cnnMysql)
        comSql.Parameters.AddWithValue("@ID_Canal", ID_Canal)
        comSql.Parameters.AddWithValue("@ID_Client", ID_Client)
        comSql.Parameters.AddWithValue("@VersProd", IdVersion)
        comSql.Parameters.AddWithValue("@SeriProd", SeriProd)
        comSql.Parameters.AddWithValue("@LicenSaint", LicenSaint)
        comSql.Parameters.AddWithValue("@KeySaint", KeySaint)
        comSql.Parameters.AddWithValue("@MesCurso", MesCurso)
        comSql.Parameters.AddWithValue("@Estacion", Estacion)
        comSql.Parameters.AddWithValue("@Consultor", Consultor)

        Try
            comSql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close() 'Se cierra la conexión
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Stamps UltValidac with the server time on the row matching the stored license and serial. If
    ''' no row matches, nothing changes and no error is raised.
    ''' </summary>
    Public Sub UpdateUltValidac()

        ConexMysql()

        Dim LicenSaintClient As String = My.Settings.LicenSaintClient
        Dim Serial As String = My.Settings.Serial

        Dim SqlUpd = "UPDATE DMXREGPROD SET UltValidac=NOW() WHERE SeriProd=@SeriProd AND LicenSaint= @LicenSaint"

        Dim comSql As New MySqlCommand(SqlUpd, cnnMysql)
        comSql.Parameters.AddWithValue("@SeriProd", Serial)
        comSql.Parameters.AddWithValue("@LicenSaint", LicenSaintClient)

        Try
            comSql.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show("Error actualizando licencia en plataforma", "Error verificando registro", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnnMysql.State = ConnectionState.Open Then
                cnnMysql.Close() 'Se cierra la conexión
            End If
        End Try

    End Sub

End Module
