''' <summary>
''' Picks one of two native report DLLs from the stored version number and runs the report through
''' it. ImprimirRPT reads the version and a pair of connection strings from Conex, then passes the
''' matching string to ImprimirRPT_V1 or ImprimirRPT_V2. Any failure comes back as returned text,
''' not as an exception.
''' </summary>
Module Reportes
    Public CNX_Report1, CNX_Report2 As String
    Public V_SaintRep As Integer = 9000602
    Public Function ImprimirRPT(sTypeRep As String, sFormatName As String, sPrinter As String, sCopy As String, sfldnames As String, sfldvalues As String, sOperadores As String, sDevice As String) As String
        Try

            ' Comprobar validez de la dll
            Dim vret As String
            vret = Conex.VerCampoSaconf("IdVersion")
            Dim strVectConex As String = Conex.MostrarConexEstatus1()
            ' The status text is split on "|". On success the two parts are the V1 and V2
            ' connections; on failure they are "Error" and the message.
            Dim vretConex() As String = Split(strVectConex, "|")
            ' A version reply whose first space-separated word is "Error" is a failure message,
            ' not a number.
            Dim vResult() As String = Split(vret, " ")
            If vResult(0) = "Error" Then
                Throw New ArgumentException(vret)
            Else
                If vretConex(0) = "Error" Then
                    Throw New ArgumentException(vretConex(1))
                Else
                    ' Non-numeric text throws InvalidCastException here, which ends up in the
                    ' message returned at the Catch.
                    Dim vSaintversion As Integer = vret
                    CNX_Report1 = vretConex(0)
                    CNX_Report2 = vretConex(1)

                    ' For example, 9000601 uses V1 with CNX_Report1, while 9000602 or higher uses
                    ' V2 with CNX_Report2.
                    If vSaintversion < V_SaintRep Then
                        ' Si la version de saint es menor que 90006.02
                        ImprimirRPT_V1(CNX_Report1, sTypeRep, sFormatName, sPrinter, sCopy, sfldnames, sfldvalues, sOperadores, sDevice)
                    Else
                        ' Si la version de saint es mayor o igual que 90006.02
                        ImprimirRPT_V2(CNX_Report2, sTypeRep, sFormatName, sPrinter, sCopy, sfldnames, sfldvalues, sOperadores, sDevice)
                    End If
                    ' The DLL's Integer result is not read, so this text is returned whenever the
                    ' call comes back without throwing.
                    ImprimirRPT = ". . . Reporte Creado con éxito . . ."
                End If
            End If
        Catch ex As Exception
            ImprimirRPT = "Error con DLL reportes Saint" & vbNewLine & ex.Message
        End Try
    End Function

    'Anterior (por algun motivo encripta la info de la conexión)
    Public Declare Ansi Function ImprimirRPT_V1 Lib "C:\SOLDANEX\PrnReports_V1.dll" Alias "ImprimirRPT" (ByVal sConecction As String, ByVal sTypeRep As String, ByVal sFormatName As String, ByVal sPrinter As String, ByVal sCopy As String, ByVal sfldnames As String, ByVal sfldvalues As String, ByVal sOperadores As String, ByVal sDevice As String) As Integer

    'Actual (con la ruta de la conexión encriptada)
    Public Declare Ansi Function ImprimirRPT_V2 Lib "C:\SOLDANEX\PrnReports_V2.dll" Alias "ImprimirRPT" (ByVal sConecction As String, ByVal sTypeRep As String, ByVal sFormatName As String, ByVal sPrinter As String, ByVal sCopy As String, ByVal sfldnames As String, ByVal sfldvalues As String, ByVal sOperadores As String, ByVal sDevice As String) As Integer
End Module
