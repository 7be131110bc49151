''' <summary>
''' Two languages, where Ar and En repeat Arabic's and English's values.
''' </summary>
Public Class clsLanguage

    Public Enum Language
        Arabic = 0
        English = 1
        Ar = 0
        En = 1
    End Enum

End Class
