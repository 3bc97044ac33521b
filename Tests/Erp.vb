Imports System.Data.SqlClient

''' <summary>
''' The tests' own access to the SQL Server stand-in: the ERP database EMPRESA that .ci/run creates
''' empty from stubs/SqlServer/erp.sql, the profile the tests install, and the rows they write.
''' </summary>
Module Erp
    Public Const Instancia As String = "localhost", BaseDatos As String = "EMPRESA", Usuario As String = "sa", Clave As String = "Saint.2024"
    Public ReadOnly CadConex As String = "Data Source=" & Instancia & "; initial catalog = " & BaseDatos & "; user id =" & Usuario & "; password =" & Clave

    Function Tabla(Sql As String, ParamArray Valores() As Object) As DataTable
        Using cn As New SqlConnection(CadConex), cmd As New SqlCommand(Sql, cn)
            For i = 0 To Valores.Length - 1
                cmd.Parameters.AddWithValue("@p" & i, Valores(i))
            Next
            Dim T As New DataTable
            Using da As New SqlDataAdapter(cmd)
                da.Fill(T)
            End Using
            Return T
        End Using
    End Function

    Function Valor(Sql As String, ParamArray Valores() As Object) As Object
        Dim T = Tabla(Sql, Valores)
        Return If(T.Rows.Count = 0, Nothing, T.Rows(0)(0))
    End Function

    Sub Ejecutar(Sql As String, ParamArray Valores() As Object)
        Tabla(Sql, Valores)
    End Sub
End Module
