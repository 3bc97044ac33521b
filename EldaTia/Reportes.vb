' Prints reports through native DLL entry points and prepares the folders, files and database
' objects that printing relies on. ImprimirRPT reads the current connection row from
' MostrarConexEstatus1 and builds two differently shaped connection strings. It then picks the V1
' or V2 library by comparing the stored IdVersion with V_SaintRep. CrearDirectDllReport has to run
' before the first print so both libraries sit at the paths the Declare statements load from. The
' SQL helpers each call Conexion, use cnn and close it in Finally, so they can be called one after
' another.
Imports System.Data.SqlClient
Module Reportes
    Public RutaPrimerDoc As String
    Public RutaRep1 As String, RutaRep2 As String, RutaRep3 As String, Descripcion As String
    Public RutaLogTareas As String = "C:\SOLDANEX\EldaTia\LogTareas\"
    ''' <summary>
    ''' Output folder for report files; CrearDirectDllReport creates it.
    ''' </summary>
    Public RutReportMail As String = "C:\SOLDANEX\EldaTia\ReportEldaTia\"
    Public RepNumeroD_D As String, RepNumeroD_H As String, RepFDesde As String, RepFHasta As String, RepTipoDoc As String, RepNombre As String
    Public RepTipoFac As String, RepTipoCom As String, RepTipoCxC As String, RepTipoCxP As String, RepNumeroD As String, RepNroUnico As String
    ''' <summary>
    ''' V_SaintRep is the version threshold that ImprimirRPT compares with the stored IdVersion.
    ''' </summary>
    Public RepCodProv As String, RepCodClie As String, RepCodProvClie As String, RepDescrip As String, RepEmail As String, V_SaintRep As Integer = 9000602
    ''' <summary>
    ''' CNX_Report1 and CNX_Report2 are rebuilt on every ImprimirRPT call, so they hold the strings
    ''' from the latest print.
    ''' </summary>
    Public CantCopia As Integer, NombreImp As String, CNX_Report1 As String, CNX_Report2 As String

    ''' <summary>
    ''' All three declarations bind to fixed paths under C:\SOLDANEX, so the files must exist there
    ''' before the first call; CrearDirectDllReport copies them.
    ''' </summary>
    Public Declare Function ImprimirRPT_V1 Lib "C:\SOLDANEX\PrnReports_V1.dll" Alias "ImprimirRPT" (ByVal sConecction As String,
                                                                         ByVal sTypeRep As String,
                                                                         ByVal sFormatName As String,
                                                                         ByVal sPrinter As String,
                                                                         ByVal sCopy As String,
                                                                         ByVal sfldnames As String,
                                                                         ByVal sfldvalues As String,
                                                                         ByVal sOperadores As String,
                                                                         ByVal sDevice As String) As Integer

    ''' <summary>
    ''' Same parameter list as the V1 declaration, but this library receives the semicolon-separated
    ''' connection form built in ImprimirRPT.
    ''' </summary>
    Public Declare Function ImprimirRPT_V2 Lib "C:\SOLDANEX\PrnReports_V2.dll" Alias "ImprimirRPT" (ByVal sConecction As String,
                                                                         ByVal sTypeRep As String,
                                                                         ByVal sFormatName As String,
                                                                         ByVal sPrinter As String,
                                                                         ByVal sCopy As String,
                                                                         ByVal sfldnames As String,
                                                                         ByVal sfldvalues As String,
                                                                         ByVal sOperadores As String,
                                                                         ByVal sDevice As String) As Integer

    Public Declare Function ImprimirNOM_V2 Lib "C:\SOLDANEX\PrnReports_V2.dll" Alias "ImprimirNOM" (ByVal sConecction As String,
                                                                         ByVal sTypeRep As String,
                                                                         ByVal sFormatName As String,
                                                                         ByVal sPrinter As String,
                                                                         ByVal sCopy As String,
                                                                         ByVal sfldnames As String,
                                                                         ByVal sfldvalues As String,
                                                                         ByVal sOperadores As String,
                                                                         ByVal sDevice As String) As Integer

    ''' <summary>
    ''' Wraps the two native print functions and reports the outcome as text instead of throwing.
    ''' Any exception becomes "Error|" plus a heading, a line break and the exception message. The
    ''' success text means only that no exception was raised.
    ''' </summary>
    Public Function ImprimirRPT(ByVal sTypeRep As String,
                                 ByVal sFormatName As String,
                                 ByVal sPrinter As String,
                                 ByVal sCopy As String,
                                 ByVal sfldnames As String,
                                 ByVal sfldvalues As String,
                                 ByVal sOperadores As String,
                                 ByVal sDevice As String) As String
        Try
            Dim IdVe As Integer
            IdVe = VerCampoSaconf("IdVersion")
            '--------- Conexion Saint Actual sin encriptar -------
            Dim DTEs = MostrarConexEstatus1()
            ' Only the first row of the status table is used; an empty or missing table throws
            ' here, and the caller gets the error text instead of a printed report.
            Dim DesIstan = DTEs.Rows(0).Item("DesIstan").ToString
            Dim DesBD = DTEs.Rows(0).Item("DesBD").ToString
            Dim Usuario = DTEs.Rows(0).Item("Usuario").ToString
            Dim Pass = DTEs.Rows(0).Item("Pass").ToString
            Dim Descrip = DTEs.Rows(0).Item("Descrip").ToString
            Dim Pais = DTEs.Rows(0).Item("Pais").ToString
            Dim CNX_ = "Data Source=" & DesIstan & "; initial catalog = " & DesBD & "; user id =" & Usuario & "; password =" & Pass
            ' V1 takes an OLE DB string, hence the SQL Server Native Client 11 provider prefix;
            ' for instance SRV, database DB, user U and password P give Provider= Sqlncli11.1;Data
            ' Source=SRV; initial catalog = DB; user id =U; password =P.
            CNX_Report1 = "Provider= Sqlncli11.1;" & CNX_
            ' V2 takes positional fields instead of keywords: the same values give SRV;DB;U;P;Yes,
            ' so the order must stay instance, database, user, password, then the fixed Yes.
            CNX_Report2 = DesIstan & ";" & DesBD & ";" & Usuario & ";" & Pass & ";" & "Yes"
            ' Strictly less than selects V1: an IdVersion of 9000601 uses V1, while 9000602 or
            ' higher uses the V2 library and the V2 string.
            If IdVe < V_SaintRep Then
                ImprimirRPT_V1(CNX_Report1, sTypeRep, sFormatName, sPrinter, sCopy, sfldnames, sfldvalues, sOperadores, sDevice)
            Else
                ImprimirRPT_V2(CNX_Report2, sTypeRep, sFormatName, sPrinter, sCopy, sfldnames, sfldvalues, sOperadores, sDevice)
            End If

            Return ". . . Reporte Creado con éxito . . ."
        Catch ex As Exception
            Return "Error|Error con DLL reportes Saint" & vbCrLf & ex.Message
        End Try
    End Function

    ''' <summary>
    ''' Creating RutReportMail first also creates C:\SOLDANEX, so the copies below have a target
    ''' folder. Each DLL is copied from the program folder only when it exists there and is absent
    ''' from the target, so an existing copy is never overwritten. There is no exception handling,
    ''' so a failed create or copy reaches the caller.
    ''' </summary>
    Public Sub CrearDirectDllReport()
        My.Computer.FileSystem.CreateDirectory(RutReportMail)
        Dim Ruta1 As String = Application.StartupPath & "\PrnReports_V1.dll"
        Dim Ruta2 As String = Application.StartupPath & "\PrnReports_V2.dll"
        Dim D_Ruta1 As String = "C:\SOLDANEX\PrnReports_V1.dll"
        Dim D_Ruta2 As String = "C:\SOLDANEX\PrnReports_V2.dll"

        If IO.File.Exists(Ruta1) Then
            If IO.File.Exists(D_Ruta1) = False Then IO.File.Copy(Ruta1, D_Ruta1)
        End If

        If IO.File.Exists(Ruta2) Then
            If IO.File.Exists(D_Ruta2) = False Then IO.File.Copy(Ruta2, D_Ruta2)
        End If
    End Sub

    ''' <summary>
    ''' Drops SP_ADDTOGRA if any object of that name exists; the check is by name only, not by
    ''' object type. Failures are shown in a message box rather than thrown.
    ''' </summary>
    Public Sub Borrar_SP_ADDTOGRA()
        Conexion()
        Dim Sql = "IF EXISTS (SELECT * FROM sysobjects WHERE name='SP_ADDTOGRA') 
                  BEGIN
                  DROP PROCEDURE [dbo].[SP_ADDTOGRA]
                  END"
        Dim cmd As New SqlClient.SqlCommand(Sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar SP ADDTOGRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    ''' <summary>
    ''' Drop then create, because CREATE PROCEDURE fails when the procedure already exists; Conexion
    ''' is called again since Borrar_SP_ADDTOGRA closes cnn in its Finally.
    ''' </summary>
    Public Sub CrearProcSP_ADDTOGRA()
        Borrar_SP_ADDTOGRA()
        Conexion()
        ' For an existing object named @tname, the procedure deletes its SATABL and SAFIEL rows.
        ' It then inserts one SATABL row with the alias and one SAFIEL row per column. Each SAFIEL
        ' row uses the column name as alias, a type mapped from syscolumns.xtype, T for
        ' selectable, searchable and sortable, and F for auto-search and mandatory. An xtype
        ' outside the CASE list gives a NULL DataType, and an unknown name only prints a message.
        Dim Sql = "CREATE PROCEDURE [dbo].[SP_ADDTOGRA]
	               @tname varchar(80), 
	               @alias varchar(80)
WITH ENCRYPTION
    AS BEGIN
        SET NOCOUNT ON 
        IF EXISTS (SELECT * FROM SYSOBJECTS WHERE NAME=@tname) 
            BEGIN
		            DELETE SATABL WHERE TableName=@tname 
		            DELETE SAFIEL WHERE TableName=@tname
		            INSERT INTO SATABL (tablename, tablealias) VALUES (@tname, @alias) 
		            INSERT INTO SAFIEL 
		            (TableName, FieldName, FieldAlias, DataType, Selectable, Searchable,Sortable, AutoSearch, Mandatory) 
		            (SELECT 
                      A.Name As TableName,
		              B.Name As FieldName,
		              B.Name As FieldAlias,
	                  Case B.XType 
			                When 56  Then 'dtLongInt'
				            When 58  Then 'dtInteger'
				            When 106 Then 'dtDouble'
				            When 167 Then 'dtString'
				            When 61  Then 'dtDateTime'
				            When 35  Then 'dtMemo'
				            When 52  Then 'dtInteger'
				            When 34  Then 'dtGraphic'
				            When 165 Then 'dtBlob'
				            End As DataType, 
			          'T' Selectable, 
			          'T' Searchable, 
			          'T' Sortable, 
			          'F' AutoSearch, 
			          'F' Mandatory 
		            FROM SysObjects A, syscolumns B WHERE A.id=B.id and A.name=@tname) 
            END
            ELSE
                PRINT 'OBJETO NO EXISTE . . .'
    END;"
        Dim cmd As New SqlClient.SqlCommand(Sql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear SP ADDTOGRA", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    '-------------------- Funcion que busca reporte de la Tabla SSFMTS confe al TipoDoc -----------------
    Public Function ReportName(ByRef TipoReport As String) As String
        Try
            Conexion()
            Dim ReportN As String = ""
            ' Only the first matching row is read; no match returns an empty string, while Nothing
            ' comes back only after an error.
            Dim Sql As String = "SELECT FmtNme ReportName FROM SSFMTS WHERE FmtTit=@FmtTit"
            Dim cmd As New SqlClient.SqlCommand(Sql, cnn)
            ' A Nothing title is sent as an empty string, because AddWithValue with Nothing leaves
            ' the parameter unsupplied and the query would fail.
            cmd.Parameters.AddWithValue("@FmtTit", If(TipoReport, ""))
            Dim dr As SqlDataReader = cmd.ExecuteReader()
            If dr.Read() Then ReportN = dr("ReportName").ToString
            Return ReportN
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al ver configuracion reportes Saint", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

End Module
