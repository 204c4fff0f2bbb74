''' <summary>
''' Language numbers as stored in Idioma; they follow IdiomaApp.CodIdiomas (0 en-GB ... 20 sr-Latn-RS).
''' The base columns (no suffix) hold number 2.
''' </summary>
Public Enum TiposDeIdioma As Integer
    Inglés = 0
    Español = 1
    Catalan = 2
    Rumanía = 3
    Francés = 4
    Brasil = 5
    Ruso = 6
    Vietnamita = 7
    Italia = 8
    República_Checa = 9
    Polonia = 10
    Noruega = 11
    Tailandia = 12
    Alemán = 13
    China = 14
    Suecia = 15
    Holanda = 16
    Hungría = 17
    Croacia = 18
    Bosnia = 19
    Serbia = 20
End Enum

''' <summary>
''' The same language numbers under Portuguese names.
''' </summary>
Public Enum TpIdioma As Integer
    Ingles = 0
    Espanhol = 1
    Portugues = 2
    Romeno = 3
    Frances = 4
    BrPortugues = 5
    Russo = 6
    Vietnami = 7
    Italiano = 8
    Checo = 9
    Polaco = 10
    Norueguês = 11
    Thai = 12
    Alemao = 13
    ChinêsSimplificado = 14
    Sueco = 15
    Holandês = 16
    Húngaro = 17
    Croata = 18
    Bangles = 19
    Sérvio = 20
End Enum
