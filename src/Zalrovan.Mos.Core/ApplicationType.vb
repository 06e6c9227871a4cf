''' <summary>
''' Office マネージャーが操作するアプリケーションの種類です。
''' </summary>
Public Enum ApplicationType
    Word2013
    Excel2013
End Enum
