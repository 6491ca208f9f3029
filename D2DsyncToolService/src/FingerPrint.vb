''' <summary>
''' The password from which SecurityClass derives the key of the database passwords in config.ini.
''' </summary>
Public Module FingerPrint
    Public Const APP_SYS_EncryptionPassword_DBPSED As String = "D2DsyncTool.DBPSED"
End Module
