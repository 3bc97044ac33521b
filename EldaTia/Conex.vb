' Keeps the application's SQL Server connection and its saved connection profiles. Profiles live
' in an encrypted, pipe-delimited text file under C:\DMX. MostrarConexiones decrypts that file
' into a DataTable of string columns, callers change rows, and GuardarTablaEnTxT encrypts and
' rewrites the whole file, so every edit reads and writes the entire file. CadConexDLL takes the
' first active ELDATIA profile, builds its connection string and stores it in ConxSQL, which
' Conexion uses for every later database call. The database methods share the module-level cnn:
' each calls Conexion to replace and open it, runs its SQL and closes it in Finally, and most
' report errors in message boxes rather than raising them.
Imports System.Data.SqlClient
Imports System.Net.Mail
Imports Newtonsoft.Json.Linq
Imports System.Data.OleDb
Imports System.IO
Imports MySql.Data.MySqlClient
Imports Newtonsoft.Json
Imports System.Drawing

Module Conex
    ''' <summary>
    ''' Root folder for the profile file; CrearDirectorioConexiones creates it before writing the
    ''' file.
    ''' </summary>
    Public Directorio As String = "C:\DMX"
    ''' <summary>
    ''' Encrypted profile file. Despite the extension it is text: a header line of column names,
    ''' then one line per profile, with each field encrypted on its own and the fields joined by
    ''' "|".
    ''' </summary>
    Public Dir_ConexApp As String = Directorio & "\ConexApp.dll"
    ''' <summary>
    ''' At most the first 10 characters of the machine name, trimmed. For example, a machine named
    ''' CONTABILIDAD01 gives CONTABILID. InsertarRegInstal stores this value and compares it with
    ''' the server's name.
    ''' </summary>
    Public Estacion As String = Trim(Mid(My.Computer.Name, 1, 10))

    ''' <summary>
    ''' Shared command reused by the Mostrar* queries; other methods declare a local cmd that hides
    ''' this one.
    ''' </summary>
    Public cmd As New SqlCommand
    ''' <summary>
    ''' Shared connection, replaced and opened by Conexion and closed in each caller's Finally
    ''' block.
    ''' </summary>
    Public cnn As New SqlConnection
    Public PaisAct As String
    ''' <summary>
    ''' Connection string used by Conexion. It starts from the saved setting, and each run of
    ''' CadConexDLL replaces both it and that setting.
    ''' </summary>
    Public ConxSQL As String = My.Settings.ConxSQL
    ''' <summary>
    ''' Company logo loaded by MostrarImagenEmpresa; it is Nothing after any failure while loading.
    ''' </summary>
    Public ImagEmp As Image
    Public conx As String
    Public IdVersion As String
    Public Txt_Conex As String

    '=============================================================================================================
    '                               CONEXION MSSQL
    '=============================================================================================================


    Function Conexion() As Boolean
        ' Each call discards the previous connection object and opens a new one from the current
        ' ConxSQL. On failure the user sees a message and False is returned. Callers in this
        ' module don't check the result, so a failed open shows up again as an error from their
        ' command on the unopened connection.
        Try
            cnn = New SqlConnection(ConxSQL)
            cnn.Open()
            Return True
        Catch ex As Exception
            MsgBox("Sin conexión a base de datos", vbInformation, "Alerta de conexión")
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Creates the ELDATIA database on the server ConxSQL points to. The batch switches to master
    ''' first, so it runs whatever database the profile names.
    ''' </summary>
    Sub CrearBaseDatos()
        Conexion()
        ' The existence check makes repeated calls do nothing once ELDATIA exists.
        Dim Query As String = "USE [master]
              IF NOT EXISTS (SELECT * FROM sysdatabases WHERE (name = 'ELDATIA')) 
              BEGIN
	          CREATE DATABASE ELDATIA
              END"
        Dim cmd As New SqlCommand(Query, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Base de Datos ELDATIA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Ensures DMXPARAM exists and holds one ELDATIA row carrying the current version. The MERGE
    ''' inserts the row with the serial and the current date the first time; later runs update only
    ''' IdVersion, so Serial and FechaI keep their first values.
    ''' </summary>
    Sub CrearTablaParametros()
        ' Dots are removed before conversion, so IdVersion "1.2.5" becomes 125. This runs before
        ' Conexion and outside the Try, so a version that isn't numeric once the dots are gone
        ' raises an error to the caller.
        Dim Version As Integer = CInt(Replace(IdVersion, ".", ""))
        Conexion()
        ' No USE statement is given, so DMXPARAM is created in the database the connection opens
        ' on. DocInstal, by contrast, is created in ELDATIA.
        Dim Query As String = "IF OBJECT_ID (N'dbo.DMXPARAM', N'U') IS NULL
                 BEGIN
                 CREATE TABLE DMXPARAM(
				 App VARCHAR(60) PRIMARY KEY NOT NULL,
				 Serial VARCHAR(40),
				 IdVersion INT,
				 FechaI DATETIME);
				 END;
				 MERGE DMXPARAM
                 USING (SELECT 'ELDATIA' AS App) AS SRC ON SRC.App = DMXPARAM.App
                 WHEN MATCHED THEN
                 UPDATE SET IdVersion = @Version
                 WHEN NOT MATCHED THEN
                 INSERT (App,Serial,IdVersion,FechaI) VALUES ('ELDATIA',@Serial,@Version,GETDATE());"

        Dim cmd As New SqlCommand(Query, cnn)
        cmd.Parameters.AddWithValue("@Version", Version)
        cmd.Parameters.AddWithValue("@Serial", If(My.Settings.Serial, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de parametros", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Creates C:\DMX and, only when the profile file is absent, writes its header: the nine column
    ''' names, each encrypted, joined by "|" and with no line break after them. An existing file is
    ''' left untouched, so saved profiles survive repeated calls.
    ''' </summary>
    Sub CrearDirectorioConexiones()
        Dim Cadena As String = "|"
        Try
            My.Computer.FileSystem.CreateDirectory(Directorio)
            Dim valores As String
            valores = "Descrip|DesIstan|DesBD|Usuario|Pass|CadConex|Pais|App|Status"
            Dim array As String() = Split(valores, "|")
            If Not System.IO.File.Exists(Dir_ConexApp) Then
                Dim DesConexApp As New StreamWriter(Dir_ConexApp)
                ' Fin is the last index. Clearing the separator there leaves no trailing "|",
                ' which would otherwise split into an extra empty header field.
                Dim Fin As Integer = array.Count - 1
                For i = 0 To array.Count - 1
                    If i = Fin Then Cadena = ""
                    DesConexApp.Write(Encriptacion.Encriptar(array(i)) & Cadena)
                Next
                DesConexApp.Close()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al crear directorio de conexiones", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Sets every active ELDATIA profile to Status "0" and saves the file; profiles of other apps
    ''' keep their status. Status is stored as the strings "0" and "1".
    ''' </summary>
    Sub ModificarStatus()
        Try
            Dim DataTable As DataTable = MostrarConexiones()
            ' Col starts at 0 and is replaced by the Status column's position; with the header
            ' from CrearDirectorioConexiones that position is index 8.
            Dim Col As Integer = 0
            For Each columna As DataColumn In DataTable.Columns
                If columna.ColumnName = "Status" Then
                    Col = DataTable.Columns.IndexOf(columna)
                End If
            Next
            Dim rows As DataRow() = DataTable.Select("Status='1' AND App='ELDATIA'")
            For Each row As DataRow In rows
                row.SetField(Col, "0")
            Next
            GuardarTablaEnTxT(DataTable)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar Status de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    Sub CambiarStatusConexActual(ByRef Cadena As String)
        ' All ELDATIA profiles are reset to Status 0 and saved first. The file is then read again,
        ' so exactly the rows matching Cadena end up active.
        ModificarStatus()
        Try
            Dim DataTable As DataTable = MostrarConexiones()
            Dim Col As Integer = 0
            For Each columna As DataColumn In DataTable.Columns
                If columna.ColumnName = "Status" Then
                    Col = DataTable.Columns.IndexOf(columna)
                End If
            Next
            ' Quotes are doubled for the DataTable filter syntax. For example, a value containing
            ' O'B becomes O''B, so a quote inside a password doesn't break the expression.
            Dim rows As DataRow() = DataTable.Select("CadConex='" & Replace(Cadena, "'", "''") & "' AND App='ELDATIA'")
            For Each row As DataRow In rows
                row.SetField(Col, "1")
            Next
            GuardarTablaEnTxT(DataTable)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al cambiar status conexion", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Saves the profile typed in Form2 as the single active ELDATIA profile. ModificarStatus first
    ''' deactivates and saves all the others, and the file is then read again, so the row set to
    ''' Status "1" here is the only active one.
    ''' </summary>
    Sub InsertarRegConex()
        ModificarStatus()
        Try
            Dim DataTable As DataTable = MostrarConexiones()
            Dim CadConex As String
            ' Same format CadConexDLL builds, so the exact-string matches on CadConex elsewhere
            ' find this row. For example, instance SRV1, database DB1, user u1 and password p1
            ' give "Data Source=SRV1; initial catalog = DB1; user id =u1; password =p1".
            CadConex = "Data Source=" & Form2.TextBox1.Text & "; initial catalog = " & Form2.TextBox2.Text & "; user id =" & Form2.TextBox3.Text & "; password =" & Form2.TextBox4.Text
            Dim Existe As Integer = 0
            Dim IdxExiste As Integer = 0
            ' Finds the first ELDATIA row with this exact string; Existe works as a found flag and
            ' IdxExiste holds that row's index.
            For j As Integer = 0 To DataTable.Rows.Count - 1
                Dim recor As DataRow = DataTable.Rows(j)
                If CStr(recor("CadConex")) = CadConex And CStr(recor("App")) = "ELDATIA" Then
                    Existe = 1
                    IdxExiste = j
                    Exit For
                End If
            Next
            If Existe > 0 Then
                ' An existing profile keeps its CadConex, which already equals the new string, and
                ' gets its other fields refreshed. This is how a description or country changes
                ' without adding a duplicate profile.
                Dim RegAct As DataRow = DataTable.Rows(IdxExiste)
                RegAct.Item("Descrip") = Form2.TextBox5.Text
                RegAct.Item("DesIstan") = Form2.TextBox1.Text
                RegAct.Item("DesBD") = Form2.TextBox2.Text
                RegAct.Item("Usuario") = Form2.TextBox3.Text
                RegAct.Item("Pass") = Form2.TextBox4.Text
                RegAct.Item("Pais") = Form2.ComboBox1.Text
                RegAct.Item("App") = "ELDATIA"
                RegAct.Item("Status") = "1"
            Else
                Dim RegNuevo As DataRow = DataTable.NewRow
                RegNuevo("Descrip") = Form2.TextBox5.Text
                RegNuevo("DesIstan") = Form2.TextBox1.Text
                RegNuevo("DesBD") = Form2.TextBox2.Text
                RegNuevo("Usuario") = Form2.TextBox3.Text
                RegNuevo("Pass") = Form2.TextBox4.Text
                RegNuevo("CadConex") = CadConex
                RegNuevo("Pais") = Form2.ComboBox1.Text
                RegNuevo("App") = "ELDATIA"
                RegNuevo("Status") = "1"
                DataTable.Rows.Add(RegNuevo)
            End If
            GuardarTablaEnTxT(DataTable)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al insertar registro de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites the whole profile file from the table, encrypting each header name and each cell.
    ''' Lines are separated by Environment.NewLine with none after the last row, which is the shape
    ''' MostrarConexiones splits back into a header and rows; a trailing line break would read back
    ''' as an extra line.
    ''' </summary>
    Sub GuardarTablaEnTxT(ByRef DataTable As DataTable)
        Try
            ' An empty table leaves the header alone in the file, as CrearDirectorioConexiones
            ' writes it, so the last remaining profile can be removed too.
            If DataTable.Rows.Count > 0 Then
                Using writer As New StreamWriter(Dir_ConexApp)
                    ' Every column except the last is followed by "|"; the last column is written
                    ' separately, followed by a line break instead.
                    For i As Integer = 0 To DataTable.Columns.Count - 2
                        writer.Write(Encriptacion.Encriptar(DataTable.Columns(i).ColumnName) + "|")
                    Next
                    writer.Write(Encriptacion.Encriptar(DataTable.Columns(DataTable.Columns.Count - 1).ColumnName) + Environment.NewLine)
                    For j As Integer = 0 To DataTable.Rows.Count - 2
                        For i As Integer = 0 To DataTable.Columns.Count - 2
                            Dim valor As String = DataTable.Rows(j)(i).ToString()
                            writer.Write(Encriptacion.Encriptar(valor) + "|")
                        Next
                        writer.Write(Encriptacion.Encriptar(DataTable.Rows(j)(DataTable.Columns.Count - 1).ToString()) + Environment.NewLine)
                    Next
                    ' The last row is written outside the loop so that no line break follows it.
                    For i As Integer = 0 To DataTable.Columns.Count - 2
                        Dim valor As String = DataTable.Rows(DataTable.Rows.Count - 1)(i).ToString()
                        writer.Write(Encriptacion.Encriptar(valor) + "|")
                    Next
                    writer.Write(Encriptacion.Encriptar(DataTable.Rows(DataTable.Rows.Count - 1)(DataTable.Columns.Count - 1).ToString()))
                End Using
            Else
                File.Delete(Dir_ConexApp)
                CrearDirectorioConexiones()
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al guardar Tabla en TxT_Conex", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Writes the current version to the ELDATIA row of DMXPARAM and adds no row if none exists.
    ''' The digits are passed as a string ("1.2.5" gives "125"), and the server converts them to the
    ''' INT column.
    ''' </summary>
    Sub CambiarVersion()
        Conexion()
        Dim Version As String = Replace(IdVersion, ".", "")
        Dim Query As String
        Query = "UPDATE DMXPARAM SET IdVersion=@Version WHERE App='ELDATIA'"

        Dim cmd As New SqlCommand(Query, cnn)
        cmd.Parameters.AddWithValue("@Version", If(Version, ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al guardar versión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Stores one less than the current version in the ELDATIA row of DMXPARAM, so "1.2.5" stores
    ''' 124.
    ''' </summary>
    Sub ResetVersion()
        Conexion()
        Dim Version As Integer = CInt(Replace(IdVersion, ".", ""))
        Dim Query As String
        Query = "UPDATE DMXPARAM SET IdVersion=@Version WHERE App='ELDATIA'"

        Dim cmd As New SqlCommand(Query, cnn)
        cmd.Parameters.AddWithValue("@Version", Version - 1)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al hacer reset versión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Reads and decrypts the profile file into a DataTable whose columns are all strings, named
    ''' from the header line. It returns Nothing when the file doesn't exist or any step fails, and
    ''' callers that use that result directly then fail inside their own Try and show their own
    ''' message.
    ''' </summary>
    Function MostrarConexiones() As DataTable
        Try
            Dim Texto As String = String.Empty
            Dim dataTable As New DataTable()
            If System.IO.File.Exists(Dir_ConexApp) Then
                Texto = System.IO.File.ReadAllText(Dir_ConexApp)
            Else
                Return Nothing
            End If
            ' Splits on Environment.NewLine, the separator GuardarTablaEnTxT writes. A file
            ' holding only the header, as CrearDirectorioConexiones leaves it, gives one element
            ' and therefore no rows.
            Dim filas As String() = Texto.Split({Environment.NewLine}, StringSplitOptions.None)
            ' Fields are separated by "|" after encryption, so the encrypted text itself must
            ' contain neither "|" nor a line break.
            For i As Integer = 0 To filas(0).Split("|"c).Length - 1
                Dim nombreColumna As String = Encriptacion.Desencriptar(filas(0).Split("|"c)(i))
                dataTable.Columns.Add(nombreColumna)
            Next
            For Fil As Integer = 1 To filas.Length - 1
                Dim newRow As DataRow = dataTable.NewRow()
                ' A row with fewer fields than the header leaves its remaining cells DBNull; a row
                ' with more fields aborts the whole read.
                For i As Integer = 0 To filas(Fil).Split("|"c).Length - 1
                    If i <= dataTable.Columns.Count - 1 Then
                        newRow(i) = Encriptacion.Desencriptar(filas(Fil).Split("|"c)(i))
                    Else
                        Throw New Exception("El número de columnas en fila " & Fil & "es mayor que la cantidad de columnas en el encabezado.")
                    End If
                Next
                dataTable.Rows.Add(newRow)
            Next
            Return dataTable
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexiones", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns only the ELDATIA profiles, copied into a new table from a filtered view of the file.
    ''' </summary>
    Function MostrarConexionesAPP() As DataTable
        Try
            Dim dataView As New DataView(MostrarConexiones())
            dataView.RowFilter = "App='ELDATIA'"
            Return dataView.ToTable()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexiones APP", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the ELDATIA profiles whose stored connection string equals Cadena exactly, spacing
    ''' included.
    ''' </summary>
    Function MostrarConeXActiva(ByVal Cadena As String) As DataTable
        Try
            Dim dataView As New DataView(MostrarConexiones())
            dataView.RowFilter = "CadConex ='" & Replace(Cadena, "'", "''") & "' AND App='ELDATIA'"
            Return dataView.ToTable()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexión activa", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    ''' <summary>
    ''' Returns the active ELDATIA profiles. The Status updates elsewhere normally leave at most one
    ''' active, and CadConexDLL uses only the first row.
    ''' </summary>
    Function MostrarConexEstatus1() As DataTable
        Try
            Dim dataView As New DataView(MostrarConexiones())
            dataView.RowFilter = "Status ='1' AND App='ELDATIA'"
            Return dataView.ToTable()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar conexión activa", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

    Sub ModificarEmpConex()
        Try
            Dim DataTable As DataTable = MostrarConexiones()
            ' Col falls back to 0, which is also where the header puts Descrip.
            Dim Col As Integer = 0
            For Each columna As DataColumn In DataTable.Columns
                If columna.ColumnName = "Descrip" Then
                    Col = DataTable.Columns.IndexOf(columna)
                End If
            Next
            Dim rows As DataRow()
            ' Profiles are matched by instance and database only. Every ELDATIA profile on that
            ' pair is renamed, whatever its user.
            rows = DataTable.Select("DesIstan='" & Replace(Form2.TextBox1.Text, "'", "''") & "' AND DesBD='" & Replace(Form2.TextBox2.Text, "'", "''") & "' AND App='ELDATIA'")
            For Each row As DataRow In rows
                row.SetField(Col, Form2.TextBox5.Text)
            Next
            GuardarTablaEnTxT(DataTable)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar Nombre de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' Deletes from the file each ELDATIA profile whose CadConex matches a selected grid row; the
    ''' grid needs a column named CadConex.
    ''' </summary>
    Sub BorrarConexion(ByRef DGV As DataGridView)
        Try
            If DGV.SelectedRows.Count > 0 Then
                Dim Cadena As String
                For i As Integer = 0 To DGV.Rows.Count - 1
                    If DGV.Rows(i).Selected Then
                        Cadena = Convert.ToString(DGV.Rows(i).Cells("CadConex").Value)
                        ' The file is read again for each selected row, so each removal builds on
                        ' the previous save. Removing the last profile leaves the file with only
                        ' its header.
                        Dim dataTable As DataTable = MostrarConexiones()
                        Dim rows As DataRow()
                        rows = dataTable.Select("CadConex ='" & Replace(Cadena, "'", "''") & "' AND App='ELDATIA'")
                        For Each row As DataRow In rows
                            dataTable.Rows.Remove(row)
                        Next
                        dataTable.AcceptChanges()
                        GuardarTablaEnTxT(dataTable)
                    End If
                Next
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al eliminar registro de conexión", MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    ''' <summary>
    ''' DocInstal holds one row per workstation, filled in by InsertarRegInstal, and the server
    ''' numbers CodPC.
    ''' </summary>
    Sub CrearTablaInstalaciones()
        Conexion()
        ' USE ELDATIA needs the database from CrearBaseDatos to exist first. An existing table is
        ' left as it is, even when its columns differ.
        Dim Query As String = "USE ELDATIA 
                 IF OBJECT_ID (N'dbo.DocInstal', N'U') IS NULL
                 CREATE TABLE DocInstal(
                 CodPC INT IDENTITY(1,1) PRIMARY KEY NOT NULL, 
                 Estacion VARCHAR(60), 
                 IP VARCHAR(40),
				 EsServidor INT,
                 Estatus INT)"

        Dim cmd As New SqlCommand(Query, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Tabla de instalación", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Records this workstation in ELDATIA.DocInstal. The SQL Server's machine name is fetched
    ''' first over its own connection, then a new connection runs the MERGE.
    ''' </summary>
    Sub InsertarRegInstal()
        Dim NomSerV As String
        NomSerV = NombreServSQL()

        Conexion()

        ' @ESSERVID is '1' only when Estacion equals the server's machine name. Because Estacion
        ' is cut to 10 characters, a longer machine name never matches: CONTABILIDAD01 is stored
        ' as CONTABILID and marked '0' even on the server itself. A new station is inserted with
        ' Estatus 0 and gets Estatus 1 only when this runs again for it.
        Dim Query As String = "USE ELDATIA
				  DECLARE @NOMSERV AS VARCHAR(40)
				  DECLARE @NOMESTA AS VARCHAR(40)
				  DECLARE @ESSERVID AS VARCHAR(1)
				  SET @NOMESTA= @pEstacion
				  SET @NOMSERV= @pServidor
				  IF @NOMSERV=@NOMESTA 
				  BEGIN
				  SET @ESSERVID='1'
				  END
				  ELSE
				  BEGIN
				  SET @ESSERVID='0'
				  END;
                  MERGE DocInstal A
                  USING (SELECT @NOMESTA AS Estacion) AS B ON B.Estacion = A.Estacion
                  WHEN MATCHED THEN
                  UPDATE SET IP = @pIP, Estatus = '1', EsServidor=@ESSERVID
                  WHEN NOT MATCHED THEN
                  INSERT (Estacion,IP,EsServidor,Estatus) VALUES (@NOMESTA,@pIP,@ESSERVID,'0');"

        Dim cmd As New SqlCommand(Query, cnn)
        cmd.Parameters.AddWithValue("@pEstacion", If(Estacion, ""))
        cmd.Parameters.AddWithValue("@pServidor", If(NomSerV, ""))
        cmd.Parameters.AddWithValue("@pIP", If(Email_Installer.MiIp(), ""))
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Insertar Instalación", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the SQL Server's machine name, "" when the query gives no row, or Nothing after an
    ''' error.
    ''' </summary>
    Function NombreServSQL() As String
        Try
            Conexion()
            Dim MayServ As String = ""

            Dim SQUERY As String = "SELECT SERVERPROPERTY('MachineName') AS Servidor"

            Dim com As New SqlCommand(SQUERY, cnn)
            Dim reader As SqlDataReader = com.ExecuteReader()

            If reader.Read() Then

                MayServ = reader("Servidor").ToString()

            End If
            Return MayServ

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error comprobando nombre de servidor", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns all of SACONF as a DataTable, or Nothing on error. ExecuteNonQuery returns -1 for a
    ''' SELECT, which converts to True, so the Fill branch is taken and the query runs twice: once
    ''' for the check and once by the adapter.
    ''' </summary>
    Function MostrarSaconf() As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("SELECT * FROM SACONF")
            cmd.Connection = cnn
            If cmd.ExecuteNonQuery Then
                Using dataTable As New DataTable
                    Using dataAdapter As New SqlDataAdapter(cmd)
                        dataAdapter.Fill(dataTable)
                        Return dataTable
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error mostrando SACONF", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the named column of the first SACONF row as a string, or "" when the table is empty.
    ''' It returns Nothing when the column doesn't exist or holds NULL, because both raise errors
    ''' that are caught.
    ''' </summary>
    Function VerCampoSaconf(ByRef Nombre_Campo As String) As String
        Conexion()
        Dim Valor As String = ""
        Dim SQUERY As String = "SELECT * FROM SACONF"
        Dim com As New SqlCommand(SQUERY, cnn)
        Try
            Dim reader As SqlDataReader = com.ExecuteReader()
            If reader.Read() Then
                Valor = CType(reader(Nombre_Campo), String)
            End If
            Return Valor
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al consultar campo SACONF", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Returns the descriptions for the country, state, city and municipality codes stored in
    ''' SACONF. The LEFT JOINs with ISNULL give an empty string for a code with no match instead of
    ''' dropping the row.
    ''' </summary>
    Function MostrarRegionesSaconf() As DataTable
        Try
            Conexion()
            cmd = New SqlCommand("SELECT 
                                  ISNULL(B.Descrip,'') Pais,
                                  ISNULL(C.Descrip,'') Estado,
                                  ISNULL(D.Descrip,'') Ciudad,
                                  ISNULL(E.Descrip,'') Municipio 
                                  FROM SACONF A 
                                  LEFT JOIN SAPAIS B On A.Pais = B.Pais 
                                  LEFT JOIN SAESTADO C On A.Estado = C.Estado 
                                  LEFT JOIN SACIUDAD D On A.Ciudad = D.Ciudad 
                                  LEFT JOIN SAMUNICIPIO E On A.Municipio = E.Municipio")
            cmd.Connection = cnn
            If cmd.ExecuteNonQuery Then
                Using dataTable As New DataTable
                    Using dataAdapter As New SqlDataAdapter(cmd)
                        dataAdapter.Fill(dataTable)
                        Return dataTable
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MsgBox("Error al mostrar regiones de SACONF", vbInformation, "Alerta de comando")
            Return Nothing
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Ensures DMXPARAM and its ELDATIA row exist, then returns that row. Unlike
    ''' CrearTablaParametros, this leaves an existing row alone; a new row gets one less than the
    ''' current version, so "1.2.5" stores 124.
    ''' </summary>
    Function MostrarParamInstal() As DataTable
        Try
            Dim Versi As Integer = CInt(Replace(IdVersion, ".", ""))
            Conexion()

            cmd = New SqlCommand("IF OBJECT_ID (N'dbo.DMXPARAM', N'U') IS NULL
                                  BEGIN
                                  CREATE TABLE DMXPARAM(
	 			                  App VARCHAR(60) PRIMARY KEY NOT NULL,
	 			                  Serial VARCHAR(40),
	 			                  IdVersion INT,
	 			                  FechaI DATETIME);
		  		                  END;
                                  IF NOT EXISTS(SELECT * FROM DMXPARAM WHERE App='ELDATIA')
                                  INSERT INTO DMXPARAM (App,Serial,IdVersion,FechaI) VALUES ('ELDATIA',@Serial,@Version,GETDATE());
                                  SELECT * FROM DMXPARAM WHERE App='ELDATIA';")
            cmd.Parameters.AddWithValue("@Serial", If(My.Settings.Serial, ""))
            cmd.Parameters.AddWithValue("@Version", Versi - 1)
            cmd.Connection = cnn
            ' For this batch ExecuteNonQuery returns 1 when the insert ran and -1 otherwise, and
            ' both convert to True. Fill then runs the batch again, which finds the row and only
            ' selects it.
            If cmd.ExecuteNonQuery Then
                Using dataTable As New DataTable
                    Using dataAdapter As New SqlDataAdapter(cmd)
                        dataAdapter.Fill(dataTable)
                        Return dataTable
                    End Using
                End Using
            End If
            Return Nothing
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ejecutar Query Mostrar DMXPARAM", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    ''' <summary>
    ''' Loads the Imagen column of the first SACONF row into ImagEmp. With no row, ImagEmp keeps its
    ''' previous value; a NULL or unreadable image sets it to Nothing without a message.
    ''' </summary>
    Sub MostrarImagenEmpresa()
        Try
            Conexion()
            Dim Query As String = "SELECT * FROM SACONF"
            Dim com As New SqlCommand(Query, cnn)
            Dim reader As SqlDataReader = com.ExecuteReader()
            If reader.Read() Then
                Dim imagenBytes As Byte() = CType(reader("Imagen"), Byte())
                Using ms As New MemoryStream(imagenBytes)
                    ImagEmp = Image.FromStream(ms)
                End Using
            End If
        Catch ex As Exception
            ImagEmp = Nothing
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub


    ''' <summary>
    ''' Writes Imagen_F into the given SACONF column of the row with CodSucu '00000', or sets that
    ''' column to NULL when Imagen_F is Nothing. The column name goes into the SQL text itself
    ''' because a column can't be a parameter. The success message appears after either branch.
    ''' </summary>
    Sub GuardarImagenesSaconf(ByVal Imagen_F As Image, ByVal Campo_F As String)
        Conexion()
        Dim Query As String
        Dim QueryNul As String
        Query = "UPDATE SACONF SET " & Campo_F & "=@Imagen WHERE CodSucu='00000';"
        QueryNul = "UPDATE SACONF SET " & Campo_F & "=NULL WHERE CodSucu='00000';"
        Dim cmd As New SqlCommand(Query, cnn)
        Dim cmdnul As New SqlCommand(QueryNul, cnn)
        Try
            If Imagen_F IsNot Nothing Then
                cmd.Parameters.Clear()
                cmd.Parameters.AddWithValue("@Imagen", Utilitarios.DevolverImagenesSQL(Imagen_F))
                cmd.ExecuteNonQuery()
            Else
                cmdnul.ExecuteNonQuery()
            End If
            MsgBox("Imagen Guardada satisfactoriamente!!!", vbInformation)
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al modificar imagenes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Returns the DocInstal rows: all of them when CodEsta_F is empty, otherwise only that
    ''' station's.
    ''' </summary>
    Function MostrarInstal(ByVal CodEsta_F As String) As DataTable
        Dim WHEstacion As String = ""
        If CodEsta_F <> "" Then
            WHEstacion = "AND Estacion=@Estacion "
        End If
        Try
            Conexion()
            ' (1=1) lets the optional AND clause be appended to a WHERE that is always present.
            ' For example, CodEsta_F "PC01" gives WHERE (1=1) AND Estacion=@Estacion.
            cmd = New SqlCommand("USE ELDATIA
                                  SELECT * FROM DocInstal WHERE (1=1) " & WHEstacion)
            If CodEsta_F <> "" Then
                cmd.Parameters.AddWithValue("@Estacion", CodEsta_F)
            End If

            cmd.Connection = cnn

            If cmd.ExecuteNonQuery Then
                Using datatable As New DataTable
                    Using DataAdapter As New SqlDataAdapter(cmd)
                        DataAdapter.Fill(datatable)

                        Return datatable

                    End Using
                End Using
            End If

            Return Nothing


        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar estaciones", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = System.Data.ConnectionState.Open Then
                cnn.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' Takes the active profile, tests it and makes it the application's connection. Returns the
    ''' connection string, or Nothing when there is no usable profile or any step fails.
    ''' </summary>
    Function CadConexDLL() As String
        Dim CadCon As String = ""
        Try
            If System.IO.File.Exists(Dir_ConexApp) Then
                ' If several rows have Status "1", only the first is used.
                Dim Tabla As DataTable = MostrarConexEstatus1()
                If Tabla.Rows.Count = 0 Then
                    CadCon = Nothing
                Else
                    Dim Inst As String = Tabla.Rows(0)("DesIstan").ToString
                    Dim BD As String = Tabla.Rows(0)("DesBD").ToString
                    Dim Usu As String = Tabla.Rows(0)("Usuario").ToString
                    Dim Pass As String = Tabla.Rows(0)("Pass").ToString
                    Dim NomEmp As String = Tabla.Rows(0)("Descrip").ToString
                    Dim PAct As String = Tabla.Rows(0)("Pais").ToString
                    ' Company name and country are saved before the connection test, so they
                    ' change even when the test then fails.
                    My.Settings.EmpAct = NomEmp
                    My.Settings.PaisAct = PAct
                    PaisAct = PAct
                    My.Settings.Save()
                    CadCon = "Data Source=" & Inst & "; initial catalog = " & BD & "; user id =" & Usu & "; password =" & Pass
                    ' A local connection hides the module's cnn, so the test leaves that one
                    ' alone. Open raises an error when the server can't be reached, and the Catch
                    ' then returns Nothing without updating ConxSQL or its setting.
                    Dim cnn As New SqlConnection
                    cnn.ConnectionString = CadCon
                    cnn.Open()
                    Reportes.CNX_Report1 = "Provider= Sqlncli11.1;" & CadCon
                    ' Both report strings are assigned before the ELDATIA check, so they keep this
                    ' profile's values even when Nothing is returned.
                    Reportes.CNX_Report2 = Inst & ";" & BD & ";" & Usu & ";" & Pass & ";Yes"
                    Dim consulta As String = "USE MASTER
                                     SELECT NAME FROM sysdatabases WHERE (name = 'ELDATIA')"
                    Dim com As New SqlCommand(consulta, cnn)
                    Dim lector As SqlDataReader = com.ExecuteReader()
                    ' The string is kept only when a ELDATIA database exists on that server.
                    ' Otherwise Nothing is returned, and it also clears ConxSQL and the saved
                    ' setting below.
                    If Not lector.Read Then
                        CadCon = Nothing
                    End If
                    cnn.Close()
                End If
            Else
                CadCon = Nothing
            End If
            ' ConxSQL must be set before MostrarSaconf runs, because that call opens its
            ' connection through Conexion using this value.
            ConxSQL = CadCon
            My.Settings.ConxSQL = CadCon
            My.Settings.Save()
            ' In Visual Basic, Nothing compares equal to "", so this block is skipped for both.
            ' SACONF must have a first row, or the Rows(0) access fails and Nothing is returned
            ' even though ConxSQL has already been updated.
            If CadCon <> "" Then
                Dim Tabla As DataTable = MostrarSaconf()
                My.Settings.VerSaint = Tabla.Rows(0)("IdVersion").ToString
                My.Settings.LicenSaintClient = Tabla.Rows(0)("NroSerial").ToString
                My.Settings.Save()
            End If
            Return CadCon
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error Actualizando Cadena Conex.dll", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

End Module
