' Maintains and queries a SQL Server view that merges customer receivable entries with sales
' documents into one statement of account. BorrarVistaEdoCtasCxC drops the view if it exists, and
' CrearVistaEdoCtasCxC then recreates it; they must run in that order, because CREATE VIEW fails
' when the name is already taken. MostrarEdoCuentaClie reads that view, maps each document code to
' a format title and applies optional filters. Each of them calls Conexion(), runs its command on
' the module's cnn, shows any error in a message box and closes cnn in Finally.
Imports System.Data.SqlClient

Module Ventas

    Public Sub BorrarVistaEdoCtasCxC()
        Conexion()
        ' The sysobjects check makes this a no-op when the view is absent, instead of an error.
        Dim sSql As String = "IF EXISTS (SELECT * FROM sysobjects WHERE name='VW_ADM_SAACXC_DMX_DM') 
                 BEGIN
                 DROP VIEW [dbo].[VW_ADM_SAACXC_DMX_DM]
                 END"
        Dim cmd As New SqlCommand(sSql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al borrar Vista CXC_Clientes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            ' cnn is shared across the module, so it is closed here even after a failure; the
            ' state check limits Close to an open connection.
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If

        End Try
    End Sub

    Public Sub CrearVistaEdoCtasCxC()
        Conexion()
        ' WITH ENCRYPTION stores the view text encrypted on the server. The first CASE is read top
        ' to bottom and the first match wins. TipoCxc 31 with EsReten=1 gives RetISLR. With
        ' EsReten=0 and FromTran=0 it gives N/C DEV when EsUnPago=1, or RetISLR VTA when
        ' EsUnPago=0. With FromTran=1 it gives N/C ADM only when EsUnPago=0, so 31 with
        ' FromTran=1, EsUnPago=1 and EsReten=0 falls to OTR. TipoCxc 21 with EsUnPago=0 also falls
        ' to OTR. The later branches add SAFACT rows as extra invoice, payment, withholding,
        ' return and pending-document lines.
        Dim sSql As String = "CREATE VIEW [dbo].[VW_ADM_SAACXC_DMX_DM] WITH ENCRYPTION AS
			SELECT  
                 CASE 
				 WHEN A.TipoCxc=10 THEN 'FAC' 
                 WHEN A.TipoCxc=41 THEN 'PAG' 
                 WHEN A.TipoCxc=31 AND A.FromTran=0 And A.EsUnPago=1 And A.EsReten=0 THEN 'N/C DEV'
                 WHEN A.TipoCxc=31 AND A.FromTran=1 And A.EsUnPago=0 AND A.EsReten=0 THEN 'N/C ADM' 
				 WHEN A.TipoCxc=31 AND A.FromTran=0 And A.EsUnPago=0 AND A.EsReten=0 THEN 'RetISLR VTA' 
                 WHEN A.TipoCxc=31 AND A.EsReten=1 THEN 'RetISLR'
                 WHEN A.TipoCxc=81 THEN 'RetIVA' 
                 WHEN A.TipoCxc=82 THEN 'DevRetIVA' 
                 WHEN A.TipoCxc=20 THEN 'N/D' 
                 WHEN A.TipoCxc=21 AND A.EsUnPago=1 THEN 'N/D' 
                 WHEN A.TipoCxc=25 THEN 'AJU' 
                 WHEN A.TipoCxc=50 THEN 'ADE'
                 WHEN A.TipoCxc=70 THEN 'CUO'
                 WHEN A.TipoCxc=60 THEN 'GIR'
                 ELSE 'OTR' END AS 'TipoDoc',
                 A.NumeroD,A.Document,
				 A.CodClie ID,C.Descrip,			 
				 A.FechaE,
				 CAST(A.Monto AS DECIMAL (28,4)) AS MtoTotal, 
				 A.NroUnico,
                 CASE WHEN A.TipoCxc=10 AND A.FromTran=0 THEN 'A' ELSE '' END AS TipoFac,
				 A.TipoCxC,
				 C.Email
                 FROM dbo.SAACXC  A WITH (NOLOCK)
				 LEFT JOIN SAFACT B WITH (NOLOCK) ON B.NumeroD=A.NumeroD AND B.CodClie=A.CodClie AND B.TipoFac='A'
				 LEFT JOIN SACLIE C WITH (NOLOCK) ON C.CodClie=A.CodClie
  			UNION ALL
				 SELECT  
                 'FAC' AS TipoDoc,A.NumeroD,
				 A.NumeroD AS Document,
				 A.CodClie,C.Descrip DesClie,
                 A.FechaE,
                 CAST(A.MtoTotal AS DECIMAL(28,4)) AS MtoTotal,
				 A.NroUnico,
				 A.TipoFac,
                 '10' AS TipoCxc,C.Email
                 FROM dbo.SAFACT  A WITH (NOLOCK)
				 LEFT JOIN SACLIE C WITH (NOLOCK) ON C.CodClie=A.CodClie
				 WHERE A.FROMTRAN=1 AND A.TipoFac='A'
			UNION ALL
				 SELECT  
                 'PAG' AS TipoDoc,A.NumeroD,
				 'PAGO FACTURA ' + A.NumeroD AS Document,
				 A.CodClie,C.Descrip DesClie,
                 A.FechaE,
                 CAST(A.CancelE+A.CancelC+A.CancelT+A.CancelA+A.CancelG AS DECIMAL(28,4)) AS MtoTotal,
				 A.NroUnico,
                 '' TipoFac,
                 '41' AS TipoCxc,C.Email				 
                 FROM dbo.SAFACT  A WITH (NOLOCK)
				 LEFT JOIN SACLIE C WITH (NOLOCK) ON C.CodClie=A.CodClie
				 WHERE A.FROMTRAN=1 AND A.TipoFac='A' AND (A.CancelE+A.CancelC+A.CancelT+A.CancelA+A.CancelG>0)
			UNION ALL
				 SELECT  
                 'RetIVA' AS TipoDoc,A.NumeroD,
				 'RET. IVA DOC.: ' + A.NumeroD AS Document,
				 A.CodClie,C.Descrip DesClie,
                 A.FechaE,
                 CAST(A.RetenIVA AS DECIMAL(28,4)) AS MtoTotal,
				 A.NroUnico,
                 '' TipoFac,
                 '81' AS TipoCxc,C.Email				 
                 FROM dbo.SAFACT  A WITH (NOLOCK)
				 LEFT JOIN SACLIE C WITH (NOLOCK) ON C.CodClie=A.CodClie
				 WHERE A.RetenIVA>0 AND A.FROMTRAN=1
			UNION ALL
				 SELECT  
                 'RetISLR' AS TipoDoc,A.NumeroD,
				 'RET. IMPUESTO.: ' + A.NumeroD AS Document,
				 A.CodClie,C.Descrip DesClie,
                 A.FechaE,
                 CAST(A.CancelI AS DECIMAL(28,4)) AS MtoTotal,
				 A.NroUnico,
                 '' TipoFac,
                 '31' AS TipoCxc,C.Email
                 FROM dbo.SAFACT  A WITH (NOLOCK)
				 LEFT JOIN SACLIE C WITH (NOLOCK) ON C.CodClie=A.CodClie
				 WHERE A.CANCELI>0 AND A.FROMTRAN=1
			UNION ALL
				 SELECT  
                 'DEV' AS TipoDoc,A.NumeroD,
				 'DEV DE FAC  '+ NumeroR AS Document,
				 A.CodClie,C.Descrip DesClie,
                 A.FechaE,
                 CAST(A.MtoTotal AS DECIMAL(28,4)) AS MtoTotal,
				 A.NroUnico,
                 A.TipoFac,
                 A.TipoFac AS TipoCxC,C.Email
                 FROM dbo.SAFACT  A WITH (NOLOCK)
				 LEFT JOIN SACLIE C WITH (NOLOCK) ON C.CodClie=A.CodClie
				 WHERE A.TipoFac='B'
			UNION ALL
				 SELECT CASE 
				 WHEN A.TipoFac='F' THEN 'PRE' 
                 WHEN A.TipoFac='E' THEN 'PED' 
				 WHEN A.TipoFac='C' THEN 'N/E' 
				 WHEN A.TipoFac='D' THEN 'DEV N/E' 
				 WHEN A.TipoFac='G' THEN 'ESP' 
				 ELSE 'OTR' END 'TipoDoc',
                 NumeroD,
                 CASE 
				 WHEN A.TipoFac='F' THEN 'PRESUPUESTO Nº  ' 
                 WHEN A.TipoFac='E' THEN 'PEDIDO Nº  ' 
				 WHEN A.TipoFac='C' THEN 'NOTA ENTREGA Nº  ' 
				 WHEN A.TipoFac='D' THEN 'DEVOLUCION DE NOTA DE ENTREGA Nº  ' 
				 WHEN A.TipoFac='G' THEN 'DOCUMENTO EN ESPERA Nº  ' 
				 ELSE 'OTR' END + A.NumeroD AS 'Document',
                 A.CodClie,C.Descrip DesClie,
                 A.FechaE,
				 ISNULL(MtoTotal,0)MtoTotal,
                 A.NroUnico,
                 A.TipoFac,
                 '' TipoCxC,
                 C.Email
                 FROM  dbo.SAFACT A WITH (NOLOCK) 
				 LEFT JOIN SACLIE C WITH (NOLOCK) ON C.CodClie=A.CodClie
				 WHERE TipoFac IN('F','E','C','D','G')"
        ' In a UNION ALL the result columns take their names from the first SELECT, so aliases
        ' such as DesClie in later branches are ignored. The view therefore exposes ID and
        ' Descrip, which MostrarEdoCuentaClie filters on. Every branch must keep the same eleven
        ' columns in the same order.
        Dim cmd As New SqlCommand(sSql, cnn)
        Try
            cmd.ExecuteNonQuery()
        Catch ex As Exception
            MessageBox.Show(ex.Message, "Error al Crear Vista CXC_Clientes", MessageBoxButtons.OK, MessageBoxIcon.Error)
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If

        End Try
    End Sub

    ''' <summary>
    ''' Each non-empty argument adds one AND clause and its matching parameter, and an empty
    ''' argument drops that filter. The date range applies only when both bounds are given. Rows
    ''' come back newest first, or Nothing is returned on error or when the non-query check fails.
    ''' </summary>
    Public Function MostrarEdoCuentaClie(ByRef CodClie_F As String, ByVal TipoDoc_F As String, ByVal NumeroD_F As String, ByVal Filtro_F As String, FechaDesde As String, FechaHasta As String) As DataTable
        Dim CodClie As String = ""
        Dim TipoDoc As String = ""
        Dim NumeroD As String = ""
        Dim Filtro As String = ""
        Dim strFecha As String = ""

        ' Only fixed SQL fragments are concatenated into the command text; caller values go in as
        ' parameters added further down.
        If CodClie_F <> "" Then
            CodClie = "AND A.CodClie=@CodClie "
        End If
        If TipoDoc_F <> "" Then
            TipoDoc = "AND A.TipoDoc=@TipoDoc "
        End If
        If NumeroD_F <> "" Then
            NumeroD = "AND A.NumeroD=@NumeroD "
        End If
        If Filtro_F <> "" Then
            ' One pattern is tested against document number, customer name and customer code, so
            ' filter A1 matches a row where any of the three starts with A1.
            Filtro = "AND (A.NumeroD LIKE @Filtro OR A.Descrip LIKE @Filtro OR A.ID LIKE @Filtro)  "
        End If
        ' And evaluates both sides; if either bound is empty, date filtering is skipped entirely.
        If FechaDesde <> "" And FechaHasta <> "" Then
            strFecha = "AND A.FechaE BETWEEN @FechaDesde AND @FechaHasta "
        End If

        Try
            Conexion()
            ' The inner query maps each TipoDoc to a format title. Codes not listed, such as OTR,
            ' give a null FmtTit, and the LEFT JOIN to SSFMTS keeps those rows with a null FmtNme.
            ' WHERE (1=1) lets every optional fragment begin with AND.
            cmd = New SqlCommand("SELECT A.*,B.FmtNme FROM (
		SELECT A.*,
			'Ventas' Tabla,
			CASE A.TipoDoc
			WHEN 'FAC' THEN 'Factura'
			WHEN 'PAG' THEN 'Recibo de ingreso'
			WHEN 'DEV' THEN 'Devolución de venta'
			WHEN 'N/C ADM' THEN 'Nota de crédito clientes'
			WHEN 'N/C DEV' THEN 'Nota de crédito clientes'
			WHEN 'N/D' THEN 'Nota de débito clientes'
			WHEN 'RetIVA' THEN 'Nota de crédito clientes'
			WHEN 'RetISLR' THEN 'Nota de crédito clientes'
			WHEN 'RetISLR VTA' THEN 'Nota de crédito clientes'
			WHEN 'ADE' THEN 'Nota de crédito clientes'
			WHEN 'CUO' THEN 'Nota de débito clientes'
			WHEN 'GIR' THEN 'Giros de clientes'
			WHEN 'AJU' THEN 'Nota de débito clientes'
			WHEN 'PRE' THEN 'Presupuesto'
			WHEN 'PED' THEN 'Pedido de clientes'
			WHEN 'N/E' THEN 'Nota de entrega a cliente'
			WHEN 'DEV N/E' THEN 'Devolución nota de entrega cliente'
			WHEN 'ESP' THEN 'Factura en espera'
			END FmtTit
		FROM VW_ADM_SAACXC_DMX_DM A ) A
LEFT JOIN SSFMTS B ON B.FmtTit=A.FmtTit
WHERE (1=1) " & CodClie & TipoDoc & NumeroD & Filtro & strFecha & "
ORDER BY FechaE desc")
            cmd.Connection = cnn
            ' Parameters are added under the same conditions as the fragments above, so each
            ' placeholder in the text gets exactly one value.
            If CodClie_F <> "" Then
                cmd.Parameters.AddWithValue("@CodClie", CodClie_F)
            End If
            If TipoDoc_F <> "" Then
                cmd.Parameters.AddWithValue("@TipoDoc", TipoDoc_F)
            End If
            If NumeroD_F <> "" Then
                cmd.Parameters.AddWithValue("@NumeroD", NumeroD_F)
            End If
            If Filtro_F <> "" Then
                ' Appending % turns the filter into a prefix match: X0 becomes the pattern X0%.
                cmd.Parameters.AddWithValue("@Filtro", Filtro_F & "%")
            End If
            If FechaDesde <> "" And FechaHasta <> "" Then
                ' Times are appended to the date strings, so the range runs from the start of
                ' FechaDesde through the last second of FechaHasta; the server converts the text
                ' when comparing it with FechaE.
                cmd.Parameters.AddWithValue("@FechaDesde", FechaDesde & " 00:00:00")
                cmd.Parameters.AddWithValue("@FechaHasta", FechaHasta & " 23:59:59")
            End If
            With cmd
                .CommandType = CommandType.Text
                ' Allows the query up to 1800 seconds, that is 30 minutes.
                .CommandTimeout = 1800
            End With
            If cmd.ExecuteNonQuery Then
                Using dt_CxC As New DataTable
                    Using adapter As New SqlDataAdapter(cmd)
                        ' Fill runs the same SELECT command again to load its rows into the table.
                        adapter.Fill(dt_CxC)
                        Return dt_CxC
                    End Using
                End Using
            Else
                Return Nothing
            End If
        Catch ex As Exception
            ' Errors are shown to the user instead of being thrown, so callers must handle a
            ' Nothing result.
            MessageBox.Show(ex.Message, "Error al Mostrar EdoCuentaClie!", MessageBoxButtons.OK, MessageBoxIcon.Error)
            Return Nothing
        Finally
            If cnn.State = ConnectionState.Open Then
                cnn.Close()
            End If
        End Try
    End Function

End Module
