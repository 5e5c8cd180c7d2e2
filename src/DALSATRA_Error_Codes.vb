''' <summary>
''' Codes of DALSATRA_FEWS_Error, kept in its HResult. The generic code is the HResult that
''' Exception gives by default, so an error built from a message alone reads as generic.
''' </summary>
Public Enum DALSATRA_FEWS_Error_Codes As Integer
    GESFE_ErrWS_Generico = &H80131500
    GESFE_ErrWS_General_Registro = 1
    GESFE_ErrWS_DNI_CUIT = 2
    GESFE_ErrWS_Conectividad = 3
End Enum

''' <summary>
''' Codes of DALSATRA_FELogin_Error, kept in its HResult. The generic code is the HResult that
''' Exception gives by default, so an error built from a message alone reads as that message.
''' </summary>
Public Enum DALSATRA_FELogin_Error_Codes As Integer
    GESFE_Err_Login_Generico = &H80131500
    GESFE_Err_Certificado_NoExistente = 1
    GESFE_Err_Error_De_Comunicacion = 2
    GESFE_Err_Error_De_Clave = 3
    GESFE_Err_Error_De_Certificado = 4
End Enum
