Module Usuarios
    Public FiltCodNivl As String
    Public CodUsua As String
    Public CodNivl As String
    Public CodResp As String
    Public DesUsua As String
    Public Autorizado As String
    Public NivelUser As String

    Sub InsertarRegUserSOLDANEX()
        Conexion()
        Dim sql As String = "MERGE SSUSRS
                  USING (SELECT 'SOLDANEX' AS CodUsua) AS SRC ON SRC.CodUsua = SSUSRS.CodUsua
                  WHEN MATCHED THEN
                  UPDATE SET  
                  SData1='Z   RSLPDP V   XYR75VZ RSHQ79IMZ8X1MCV8RMVMSHRYD31GV GFWRN48  R L75R82V V7EJ1C7IEB1GZ8N3Z G2UYOHZQFM1 TPAB5THZVR DB 255  CZYDDP4NEJUUA 0RAM1ZUXC3OVM300WW9LV1CF13T9RNGK23LRVY30NBUWHZMVF8QBXBEFYFB4SC7M  K    2  B 2GDWAL3X GERE9YTNQYAE6GA77EPJX4DOF62449',
                  SData2='VHO132PZ K 7H6S34A GYU P2X8PRI96Y9289TE1MMK52B1HRGIFV280NEREMN  86DSCG89PM9H0B  FEVY4SYK822UC2YY1JI   6OJ79R 3WPT4QAD2 KF     8ONXFLZFK6L7VD 1W8HWPWB8O9YEXILNWSOBV XAG64YB1SCFO1TI FGBCWE3RH4L70 14JIYR H5QFD7XAT2IJR05I78V YUC7IKUR7ZJKACDUH238459FU3Z8 ',
                  SData3='OY5L5OH2  HY44TXHK0 1VDFFUD2PL2AN3X6C3RCQ8794KZ0HFND WH5BTS4IDHY X 0JO D      G  CDP76J8K3943HJ 5CZF U B UA   7G7GBI5P34BVZGMS   MTVO66 P NB6I272NVCI 316J2P0GB9Z9EZQN AHREUDA5O23YADON8 9N9W 75BFBTEP6   X GYCHHZ2C5J5ZIJF2FDJMVZYYU5Z1HO SDOK E4V8GHVAM3'
                  WHEN NOT MATCHED THEN
                  INSERT (CodUsua,Descrip,Email,Movil,CodVend,SData1,SData2,SData3) VALUES (
				  'SOLDANEX',
				  'SOPORTE EJEMPLO, C.A',
                  'soporte@ejemplo.example',
                  '+58 212-5550100',
                  '',
                  'Z   RSLPDP V   XYR75VZ RSHQ79IMZ8X1MCV8RMVMSHRYD31GV GFWRN48  R L75R82V V7EJ1C7IEB1GZ8N3Z G2UYOHZQFM1 TPAB5THZVR DB 255  CZYDDP4NEJUUA 0RAM1ZUXC3OVM300WW9LV1CF13T9RNGK23LRVY30NBUWHZMVF8QBXBEFYFB4SC7M  K    2  B 2GDWAL3X GERE9YTNQYAE6GA77EPJX4DOF62449',
                  'VHO132PZ K 7H6S34A GYU P2X8PRI96Y9289TE1MMK52B1HRGIFV280NEREMN  86DSCG89PM9H0B  FEVY4SYK822UC2YY1JI   6OJ79R 3WPT4QAD2 KF     8ONXFLZFK6L7VD 1W8HWPWB8O9YEXILNWSOBV XAG64YB1SCFO1TI FGBCWE3RH4L70 14JIYR H5QFD7XAT2IJR05I78V YUC7IKUR7ZJKACDUH238459FU3Z8 ',
                  'OY5L5OH2  HY44TXHK0 1VDFFUD2PL2AN3X6C3RCQ8794KZ0HFND WH5BTS4IDHY X 0JO D      G  CDP76J8K3943HJ 5CZF U B UA   7G7GBI5P34BVZGMS   MTVO66 P NB6I272NVCI 316J2P0GB9Z9EZQN AHREUDA5O23YADON8 9N9W 75BFBTEP6   X GYCHHZ2C5J5ZIJF2FDJMVZYYU5Z1HO SDOK E4V8GHVAM3');"

        Dim cmd As New SqlClient.SqlCommand(sql, cnn)

        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al insertar Usuario SOLDANEX", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Sub

    Function MostrarUsuarios(ByRef CodUsua_F As String, Filtro_F As String) As DataTable
        Dim FCodUsua As String = ""
        Dim FDescrip As String = ""
        If CodUsua_F <> "" Then
            FCodUsua = "AND A.CodUsua=@CodUsua "
        End If

        If Filtro_F <> "" Then
            FDescrip = "AND (A.Descrip LIKE @Filtro + '%' OR A.CodUsua LIKE @Filtro + '%' OR B.Descrip LIKE @Filtro + '%' OR A.Email LIKE @Filtro + '%') "
        End If

        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT 
                                  A.*,B.CodNivl,B.Descrip DesNivl,C.Descrip DesVend,D.Descrip DesServ
                                  FROM SSUSRS A 
								  LEFT JOIN SSNIVL B ON B.CodNivl=CONVERT(INT,CONCAT(SUBSTRING(A.SData2,193,1),SUBSTRING(A.SData1,77,1)))
								  LEFT JOIN SAVEND C ON C.CodVend=A.CodVend
								  LEFT JOIN SAMECA D ON D.CodMeca=A.CodUsua
                                  WHERE (1=1) " & FCodUsua & FDescrip)
            cmd.Connection = cnn
            If CodUsua_F <> "" Then
                cmd.Parameters.AddWithValue("@CodUsua", CodUsua_F)
            End If
            If Filtro_F <> "" Then
                cmd.Parameters.AddWithValue("@Filtro", Filtro_F)
            End If
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MsgBox("Error al ejecutar Query MostrarUsuarios", MsgBoxStyle.Information, "Alerta de comando")
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    Public Function VerCampoUsuario(ByRef Cod_Usua As String, Campo As String) As String
        Conexion()
        Dim Valor As String = ""
        Dim sql_filtro As String = "SELECT 
                 A.*,B.CodNivl,B.Descrip DesNivl,C.Descrip DesVend,D.Descrip DesServ
                 FROM SSUSRS A 
				 LEFT JOIN SSNIVL B ON B.CodNivl=CONVERT(INT,CONCAT(SUBSTRING(A.SData2,193,1),SUBSTRING(A.SData1,77,1)))
				 LEFT JOIN SAVEND C ON C.CodVend=A.CodVend
				 LEFT JOIN SAMECA D ON D.CodMeca=A.CodUsua 
                 WHERE A.CodUsua=@CodUsua"

        Dim cmd As New SqlClient.SqlCommand(sql_filtro, cnn)
        cmd.Parameters.AddWithValue("@CodUsua", If(Cod_Usua, ""))

        Try
            Dim read As SqlClient.SqlDataReader = cmd.ExecuteReader
            If read.Read() Then
                Valor = read.Item(Campo)
            End If
            Return Valor
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar campo Usuarios", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return ""
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

    Function MostrarNiveles(ByRef Filtro As String) As DataTable
        Dim FFiltro As String = Filtro

        If FFiltro <> "" Then
            FFiltro = "WHERE (CodNivl LIKE @Filtro + '%' OR Descrip LIKE @Filtro + '%')"
        End If
        Try
            Conexion()
            cmd = New SqlClient.SqlCommand("SELECT * FROM SSNIVL " & FFiltro)
            cmd.Connection = cnn
            If FFiltro <> "" Then
                cmd.Parameters.AddWithValue("@Filtro", Filtro)
            End If
            If cmd.ExecuteNonQuery Then
                Using dt As New DataTable
                    Using da As New SqlClient.SqlDataAdapter(cmd)
                        da.Fill(dt)
                        Return dt
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar Niveles", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function
    Function ConsultarUsuario(ByRef Usuario As String, Clave As String) As String
        Dim Descrip As String = ""
        Dim result As Integer
        Dim dt As DataTable = MostrarUsuarios(Usuario, "")
        Dim Val1 As String
        Dim Val2 As String
        Dim Val3 As String
        Dim Val4 As String
        Dim Val5 As String
        Dim Val6 As String
        Dim Val7 As String
        Dim Val8 As String
        Dim Val9 As String
        Dim Val10 As String

        If dt.Rows.Count > 0 Then
            Descrip = dt.Rows(0).Item("Descrip").ToString
            NivelUser = dt.Rows(0).Item("CodNivl").ToString
            Val1 = dt.Rows(0).Item("SData3").ToString.Substring(174, 1)
            Val2 = dt.Rows(0).Item("SData1").ToString.Substring(32, 1)
            Val3 = dt.Rows(0).Item("SData2").ToString.Substring(89, 1)
            Val4 = dt.Rows(0).Item("SData3").ToString.Substring(13, 1)
            Val5 = dt.Rows(0).Item("SData1").ToString.Substring(206, 1)
            Val6 = dt.Rows(0).Item("SData3").ToString.Substring(110, 1)
            Val7 = dt.Rows(0).Item("SData3").ToString.Substring(144, 1)
            Val8 = dt.Rows(0).Item("SData2").ToString.Substring(179, 1)
            Val9 = dt.Rows(0).Item("SData2").ToString.Substring(8, 1)
            Val10 = dt.Rows(0).Item("SData3").ToString.Substring(52, 1)

            If Replace(Val1 & Val2 & Val3 & Val4 & Val5 & Val6 & Val7 & Val8 & Val9 & Val10, " ", "") = Clave Then
                My.Settings.DesUsua = Descrip
                My.Settings.CodUsua = Usuario
                My.Settings.CodNivl = NivelUser
                My.Settings.DesNivl = dt.Rows(0).Item("DesNivl").ToString
                My.Settings.DesEmail = dt.Rows(0).Item("Email").ToString
                My.Settings.Save()
                result = 1
            Else
                result = 0
            End If
        Else
            result = 2
        End If
        Return result
    End Function

    Function MostrarDetalleUsuarios() As DataTable
        Try
            Dim Preg As String = ""
            Dim Resp As String = ""
            Dim DesNiv As String = ""
            Dim DtDetUsr As New DataTable
            Dim ValClave As String
            Dim dtusr As DataTable = MostrarUsuarios("", "")
            Dim dtniveles As DataTable = MostrarNiveles("")
            Dim row As DataRow

            DtDetUsr.Columns.Add("CodUsua")
            DtDetUsr.Columns.Add("Descrip")
            DtDetUsr.Columns.Add("Email")
            DtDetUsr.Columns.Add("Movil")
            DtDetUsr.Columns.Add("CodNivl")
            DtDetUsr.Columns.Add("DesNivl")
            DtDetUsr.Columns.Add("Pregunta")
            DtDetUsr.Columns.Add("Respuesta")
            DtDetUsr.Columns.Add("Act")

            row = DtDetUsr.NewRow

            For Each r As DataRow In dtusr.Rows
                row = DtDetUsr.NewRow
                Dim CodNivl As Int32 = Convert.ToInt32(r("SData2").ToString.Substring(192, 1) & r("SData1").ToString.Substring(76, 1))
                Dim rowaux() As DataRow = dtniveles.Select("CodNivl='" & CodNivl & "'")

                For Each ra In rowaux
                    DesNiv = ra.Item("Descrip").ToString
                Next

                row("CodUsua") = r("CodUsua").ToString
                row("Descrip") = r("Descrip").ToString
                row("Email") = r("Email").ToString
                row("CodNivl") = CodNivl
                row("DesNivl") = DesNiv

                ValClave = r.Item("SData1").ToString.Substring(12, 1) & r.Item("SData1").ToString.Substring(1, 1) & r.Item("SData1").ToString.Substring(2, 1) & r.Item("SData3").ToString.Substring(70, 1) & r.Item("SData3").ToString.Substring(72, 1) & r.Item("SData3").ToString.Substring(73, 1) & r.Item("SData3").ToString.Substring(74, 1) & r.Item("SData3").ToString.Substring(75, 1) & r.Item("SData3").ToString.Substring(76, 1) & r.Item("SData3").ToString.Substring(77, 1) & r.Item("SData2").ToString.Substring(78, 1) & r.Item("SData2").ToString.Substring(79, 1) & r.Item("SData2").ToString.Substring(99, 1) & r.Item("SData2").ToString.Substring(100, 1) & r.Item("SData2").ToString.Substring(101, 1) & r.Item("SData3").ToString.Substring(102, 1) & r.Item("SData3").ToString.Substring(104, 1) & r.Item("SData3").ToString.Substring(107, 1) & r.Item("SData3").ToString.Substring(108, 1) & r.Item("SData3").ToString.Substring(109, 1) & r.Item("SData3").ToString.Substring(199, 1) & r.Item("SData3").ToString.Substring(200, 1) & r.Item("SData3").ToString.Substring(201, 1) & r.Item("SData1").ToString.Substring(202, 1) & r.Item("SData1").ToString.Substring(203, 1) & r.Item("SData1").ToString.Substring(204, 1) & r.Item("SData1").ToString.Substring(205, 1) & r.Item("SData1").ToString.Substring(210, 1) & r.Item("SData1").ToString.Substring(207, 1) & r.Item("SData1").ToString.Substring(208, 1)
                Preg = ValClave

                ValClave = r.Item("SData1").ToString.Substring(10, 1) & r.Item("SData1").ToString.Substring(14, 1) & r.Item("SData2").ToString.Substring(200, 1) & r.Item("SData1").ToString.Substring(219, 1) & r.Item("SData3").ToString.Substring(234, 1) & r.Item("SData3").ToString.Substring(189, 1) & r.Item("SData3").ToString.Substring(166, 1) & r.Item("SData2").ToString.Substring(249, 1) & r.Item("SData2").ToString.Substring(10, 1) & r.Item("SData1").ToString.Substring(13, 1)
                Resp = ValClave

                row("Pregunta") = Preg
                row("Respuesta") = Resp
                row("Act") = r.Item("SData3").ToString.Substring(156, 1)
                DtDetUsr.Rows.Add(row)
            Next
            Return DtDetUsr
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al mostrar detalles de usuarios", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        End Try
    End Function

End Module
