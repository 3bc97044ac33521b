''' <summary>
''' Plain data holder with no logic of its own: three Date, three String and one Integer
''' auto-properties.
''' </summary>
Class Consulta_CNX_APP
    Public Property LicenciaGuardada As String
    Public Property FechaIni As Date
    Public Property FechaExp As Date
    Public Property TipoLic As String
    Public Property FechaUltV As Date
    Public Property FechaExpLicSaint As String
    Public Property DiasLicApp As Integer
End Class
