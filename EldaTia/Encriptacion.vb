Imports System.Security.Cryptography
Imports System.Text

''' <summary>
''' Reversible encryption of the program's own data: each field of the connection file and the
''' licence string in DocCNX.L1. The output is Base64, so it holds no "|" and no line break.
''' </summary>
Module Encriptacion
    Private ReadOnly Clave As Byte() = SHA256.Create().ComputeHash(Encoding.UTF8.GetBytes("ELDATIA-DMX-CNX"))
    Private ReadOnly Vector As Byte() = MD5.Create().ComputeHash(Encoding.UTF8.GetBytes("ELDATIA-DMX-IV"))

    Public Function Encriptar(ByVal Texto As String) As String
        Using Aes As Aes = Aes.Create()
            Dim Datos As Byte() = Encoding.UTF8.GetBytes(Texto)
            Return Convert.ToBase64String(Aes.CreateEncryptor(Clave, Vector).TransformFinalBlock(Datos, 0, Datos.Length))
        End Using
    End Function

    Public Function Desencriptar(ByVal Texto As String) As String
        Using Aes As Aes = Aes.Create()
            Dim Datos As Byte() = Convert.FromBase64String(Texto)
            Return Encoding.UTF8.GetString(Aes.CreateDecryptor(Clave, Vector).TransformFinalBlock(Datos, 0, Datos.Length))
        End Using
    End Function
End Module
