''' <summary>
''' Builds two lookup tables of supported interface languages in its constructor, both keyed by the
''' same integer from 0 to 20. CodIdiomas maps that number to a language-region tag, and DscIdiomas
''' holds the matching display names as Idiomas items. For example, number 2 gives "pt-PT" in
''' CodIdiomas and "Portuguese (Portugal)" in DscIdiomas. Both collections are public, mutable
''' fields, so any caller can change them after construction.
''' </summary>
Public Class IdiomaApp

    ''' <summary>
    ''' Dictionary.Add throws on a repeated key, so adding a language requires a number not already
    ''' used.
    ''' </summary>
    Public CodIdiomas As Dictionary(Of Integer, String) = New Dictionary(Of Integer, String)

    ''' <summary>
    ''' Items are added in NroIdioma order starting at 0, so the list index equals NroIdioma, as
    ''' long as that order is kept.
    ''' </summary>
    Public DscIdiomas As List(Of Idiomas) = New List(Of Idiomas)

    Public Class Idiomas
        Property DscIdioma As String
        Property NroIdioma As Integer
    End Class

    Sub New()
        ' The tags are in the language-region form that CultureInfo accepts, and the two
        ' Latin-script entries carry a script subtag.
        CodIdiomas.Add(0, "en-GB")
        CodIdiomas.Add(1, "es-ES")
        CodIdiomas.Add(2, "pt-PT")
        CodIdiomas.Add(3, "ro-RO")
        CodIdiomas.Add(4, "fr-FR")
        CodIdiomas.Add(5, "pt-BR")
        CodIdiomas.Add(6, "ru-RU")
        CodIdiomas.Add(7, "vi-VN")
        CodIdiomas.Add(8, "it-IT")
        CodIdiomas.Add(9, "cs-CZ")
        CodIdiomas.Add(10, "pl-PL")
        CodIdiomas.Add(11, "nb-NO")
        CodIdiomas.Add(12, "th-TH")
        CodIdiomas.Add(13, "de-DE")
        CodIdiomas.Add(14, "zh-CN")
        CodIdiomas.Add(15, "ar-SA")

        CodIdiomas.Add(16, "nl-NL")
        CodIdiomas.Add(17, "hu-HU")
        CodIdiomas.Add(18, "hr-HR")
        CodIdiomas.Add(19, "bs-Latn-BA")
        CodIdiomas.Add(20, "sr-Latn-RS")

        ' Each entry must use the same number as its tag in CodIdiomas, because the two tables are
        ' kept in step by hand and not by code.
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 0, .DscIdioma = "English"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 1, .DscIdioma = "Spanish (Español)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 2, .DscIdioma = "Portuguese (Portugal)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 3, .DscIdioma = "Romanian (Romana)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 4, .DscIdioma = "French (Français)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 5, .DscIdioma = "Portuguese (Brasil)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 6, .DscIdioma = "Russian (Русский)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 7, .DscIdioma = "Vietnamese (Tiếng Việt)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 8, .DscIdioma = "Italian (Italiano)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 9, .DscIdioma = "Czech (Česky)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 10, .DscIdioma = "Polish (Polski)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 11, .DscIdioma = "Norwegian (Norsk)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 12, .DscIdioma = "Thai (ไทย)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 13, .DscIdioma = "German (Deutsch)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 14, .DscIdioma = "Chinese (普通话)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 15, .DscIdioma = "Arabic (العربية)"})

        DscIdiomas.Add(New Idiomas With {.NroIdioma = 16, .DscIdioma = "Dutch (Nederlands)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 17, .DscIdioma = "Hungarian (Magyarország)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 18, .DscIdioma = "Croatian (Hrvatski)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 19, .DscIdioma = "Bosnian (Bosanski)"})
        DscIdiomas.Add(New Idiomas With {.NroIdioma = 20, .DscIdioma = "Serbian (Српски)"})
    End Sub
End Class
