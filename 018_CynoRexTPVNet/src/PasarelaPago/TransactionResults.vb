Namespace PasarelaPago
    ''' <summary>
    ''' Result codes of a Sipec card operation (SplashSipec.iResultado): 0 is an approved
    ''' operation, as the terminal library and the web service answer 0 for success.
    ''' </summary>
    Public Enum TransactionResults
        APROBADO = 0
        CancelarUsuario = 1
    End Enum
End Namespace
