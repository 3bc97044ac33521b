' Maintains and queries a SQL Server view that merges supplier payables and purchase documents
' into one statement of account. BorrarVistaEdoCtasCxP drops the view and CrearVistaEdoCtasCxP
' rebuilds it. They must run in that order, because CREATE VIEW fails if the view already exists.
' MostrarEdoCuentaProv reads the view with optional filters. Each routine uses the shared cnn,
' shows errors in a message box and closes the connection in Finally.
Imports System.Data.SqlClient
Imports MySql.Data.MySqlClient

Module Compras

    'Actualización Vista Client Incluye Docuemntos Vacios
    Public Sub BorrarVistaEdoCtasCxP()


        Call Conexion()

        ' Checking sysobjects first means the drop raises no error when the view is missing.
        Dim Sql As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='VW_ADM_SAACXP_DMX_DM') 
                 BEGIN
                 DROP VIEW [dbo].[VW_ADM_SAACXP_DMX_DM]
                 END"


        Dim cmd As New SqlCommand(Sql, cnn)

        Try

            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Vista CXP_Clientes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    Public Sub CrearVistaEdoCtasCxP()

        'Actualizacion de Vista Cliente Incuye Documentos Vacio

        Call Conexion()

        ' Three UNION ALL branches: payables from SAACXP labelled by TipoCxP, purchase returns
        ' (TipoCom 'I') labelled DEV, and quotes, orders, delivery notes and held documents from
        ' SACOMP. Column names come from the first branch, so every row exposes ID and Descrip
        ' even where later branches alias DesProv. A type 21 row gets a label only with the listed
        ' flag combinations; for example, EsUnPago=1 with FromTran=1 falls to 'OTR'. WITH
        ' ENCRYPTION hides the view text in the database.
        Dim Sql As String = "CREATE VIEW [dbo].[VW_ADM_SAACXP_DMX_DM] WITH ENCRYPTION AS
                 SELECT CASE 
				 WHEN A.TipoCxP=10 THEN 'FAC'
                 WHEN A.TipoCxP=20 THEN 'AJU' 
                 WHEN A.TipoCxP=21 AND A.EsReten=1 THEN 'RetISLR' 
                 WHEN A.TipoCxP=21 AND A.EsUnPago=0 AND A.EsReten=0 AND A.FromTran=1 THEN 'N/D ADM' 
                 WHEN A.TipoCxP=21 and A.EsUnPago=1 AND A.EsReten=0 AND A.FromTran=0 THEN 'N/D DEV'
                 WHEN A.TipoCxP=30 THEN 'N/C'
                 WHEN A.TipoCxP=31 THEN 'N/C' 
                 WHEN A.TipoCxP=35 THEN 'N/C'
                 WHEN A.TipoCxP=41 THEN 'PAG' 
                 WHEN A.TipoCxP=50 THEN 'ADE'
                 WHEN A.TipoCxP=60 THEN 'GIR'
                 WHEN A.TipoCxP=70 THEN 'CUO'
                 WHEN A.TipoCxP=81 THEN 'RetIVA' 
                 WHEN A.TipoCxP=82 THEN 'RetIVA' 
				 ELSE 'OTR' END AS 'TipoDoc',
                 A.NumeroD,A.Document,
                 A.CodProv ID,C.Descrip,
				 A.FechaE,
                 ISNULL(A.Monto,0) AS MtoTotal, 
                 A.NroUnico,
                 CASE WHEN A.TipoCxP=10 THEN 'H' ELSE '' END AS TipoCom,
                 A.TipoCxP,C.Email
                 FROM dbo.SAACXP  A WITH (NOLOCK)
				 LEFT JOIN SAPROV C WITH (NOLOCK) ON C.CodProv=A.CodProv
			UNION ALL
				 SELECT 
				 'DEV',NumeroD,
				 'DEV DE FAC' +' '+ ISNULL(A.NumeroN,'')  AS Document,
                  A.CodProv,C.Descrip DesProv,
				 A.FechaE,
                 ISNULL(A.MtoTotal,0) AS MtoTotal, 
                 A.NroUnico,
                 A.TipoCom,
                 '' TipoCxP,C.Email
                 FROM dbo.SACOMP  A WITH (NOLOCK)
				 LEFT JOIN SAPROV C WITH (NOLOCK) ON C.CodProv=A.CodProv
				 WHERE A.TIPOCOM='I'
			UNION ALL
				 SELECT  
                 CASE 
				 WHEN TipoCom='S' THEN 'COTZ' 
                 WHEN TipoCom='L' THEN 'O/C' 
				 WHEN TipoCom='J' THEN 'N/E' 
				 WHEN TipoCom='K' THEN 'DEV N/E' 
				 WHEN TipoCom='M' THEN 'ESP' 
				 ELSE 'OTR' END 'TipoDoc',
                 NumeroD,
                 CASE 
				 WHEN A.TipoCom='S' THEN 'COTIZACION Nº  ' 
                 WHEN A.TipoCom='L' THEN 'ORDEN COMPRA Nº  ' 
				 WHEN A.TipoCom='J' THEN 'NOTA ENTREGA Nº  ' 
				 WHEN A.TipoCom='K' THEN 'DEVOLUCION DE NOTA DE ENTREGA Nº  ' 
				 WHEN A.TipoCom='M' THEN 'DOCUMENTO EN ESPERA Nº  ' 
				 ELSE 'OTR' END + A.NumeroD AS 'Document',
                 A.CodProv,A.Descrip DesProv,
                 A.FechaE,
                 ISNULL(A.MtoTotal,0) AS MtoTotal, 
                 A.NroUnico,
                 A.TipoCom,
                 '' TipoCxP,C.Email
                 FROM dbo.SACOMP  A WITH (NOLOCK)
				 LEFT JOIN SAPROV C WITH (NOLOCK) ON C.CodProv=A.CodProv
				 WHERE TipoCom IN('S','L','J','K','M')"

        Dim cmd As New SqlCommand(Sql, cnn)
        Try

            cmd.ExecuteNonQuery()

        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Vista CXP_Clientes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then cnn.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Returns the view rows newest first, filtered by whichever arguments are non-empty, with each
    ''' row's format name from SSFMTS. Returns Nothing after an error.
    ''' </summary>
    Function MostrarEdoCuentaProv(ByRef CodProv_F As String, TipoDoc_F As String, NumeroD_F As String, Filtro_F As String, FechaDesde As String, FechaHasta As String) As DataTable


        ' Each _R fragment stays empty unless its argument is given, so an unused filter drops out
        ' of the WHERE and its parameter is never added.
        Dim CodProv_R As String = ""
        Dim TipoDoc_R As String = ""
        Dim NumeroD_R As String = ""
        Dim Filtro_R As String = ""
        Dim fecha_R As String = ""

        If (CodProv_F <> "") Then CodProv_R = "AND A.CodProv=@CodProv "
        If (TipoDoc_F <> "") Then TipoDoc_R = "AND A.TipoDoc=@TipoDoc "
        If (NumeroD_F <> "") Then NumeroD_R = "AND A.NumeroD=@NumeroD "
        ' Prefix match on document number, supplier name or supplier code: a filter of AB matches
        ' any of them that begins with AB.
        If (Filtro_F <> "") Then Filtro_R = "AND (A.NumeroD LIKE @Filtro + '%' OR A.Descrip LIKE @Filtro + '%' OR A.ID LIKE @Filtro + '%')  "
        ' Both dates are required. The time suffixes make the range include the whole final day.
        ' The strings are concatenated inside SQL, so they must be in a form that SQL Server
        ' converts to a date.
        If (FechaDesde <> "" And FechaHasta <> "") Then fecha_R = "AND A.FechaE BETWEEN @FechaDesde + ' 00:00:00' AND @FechaHasta + ' 23:59:59' "


        Try


            Conexion()
            ' FmtTit turns the short TipoDoc into the title matched against SSFMTS. Types without
            ' a case, such as AJU, GIR, CUO or OTR, get NULL and therefore a NULL FmtNme. WHERE
            ' (1=1) lets every fragment start with AND.
            cmd = New SqlCommand("SELECT A.*,B.FmtNme FROM (
		SELECT A.*,
			'Compras' Tabla,
			CASE A.TipoDoc
			WHEN 'FAC' THEN 'Compra'
			WHEN 'PAG' THEN 'Nota de débito proveedores'
			WHEN 'DEV' THEN 'Devolución de compra'
			WHEN 'RetIVA' THEN 'Retención de I.V.A.'
			WHEN 'RetISLR' THEN 'Retención de impuesto'
			WHEN 'ADE' THEN 'Nota de débito proveedores'
			WHEN 'N/C' THEN 'Nota de crédito proveedores'
			WHEN 'N/D ADM' THEN 'Devolución de compra'
			WHEN 'N/D DEV' THEN 'Devolución de compra'
			WHEN 'COTZ' THEN 'Cotizacion a proveedor'
			WHEN 'O/C' THEN 'Orden de compra'
			WHEN 'N/E' THEN 'Nota de entrega compra'
			WHEN 'DEV N/E' THEN 'Devolución nota de entrega compra'
			WHEN 'ESP' THEN 'Compra en espera'
			END FmtTit
		FROM VW_ADM_SAACXP_DMX_DM A ) A
LEFT JOIN SSFMTS B ON B.FmtTit=A.FmtTit
WHERE (1=1) " & CodProv_R & TipoDoc_R & NumeroD_R & Filtro_R & fecha_R & "
ORDER BY FechaE desc")

            cmd.Connection = cnn

            With cmd
                .CommandType = CommandType.Text
                .CommandTimeout = 1800

                If CodProv_R <> "" Then .Parameters.AddWithValue("@CodProv", CodProv_F)
                If TipoDoc_R <> "" Then .Parameters.AddWithValue("@TipoDoc", TipoDoc_F)
                If NumeroD_R <> "" Then .Parameters.AddWithValue("@NumeroD", NumeroD_F)
                If Filtro_R <> "" Then .Parameters.AddWithValue("@Filtro", Filtro_F)
                If fecha_R <> "" Then
                    .Parameters.AddWithValue("@FechaDesde", FechaDesde)
                    .Parameters.AddWithValue("@FechaHasta", FechaHasta)
                End If

                ' For a SELECT, ExecuteNonQuery returns -1, which converts to True, so the fill
                ' branch runs. The adapter then executes the command again to load the rows.
                If .ExecuteNonQuery Then

                    Using dt As New DataTable
                        Using da As New SqlDataAdapter(cmd)
                            da.Fill(dt)

                            Return dt
                        End Using
                    End Using
                Else
                    Return Nothing
                End If
            End With
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Mostrar EdoCuentaProv!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try


    End Function


End Module
