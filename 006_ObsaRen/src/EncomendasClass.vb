' Defines three plain data holders whose only code is constructors that set defaults.
' EncomendasNumero keeps five integer counters, all starting at zero. EncomendasParam holds
' settings, including two string codes that each carry two Boolean flags. EncomendasEstado holds
' five Boolean flags.
Imports System.Data.SqlClient
Imports CrystalDecisions.Shared
Imports VB = Microsoft.VisualBasic


Public Class EncomendasNumero
    Public Property EmPreparacao As Integer
    Public Property Preparadas As Integer
    Public Property Emitidas As Integer
    Public Property RecParcial As Integer
    Public Property RecTotal As Integer
    Public Sub New()
        EmPreparacao = 0
        Preparadas = 0
        Emitidas = 0
        RecParcial = 0
        RecTotal = 0

    End Sub
End Class

Public Class EncomendasParam
    Public Property AlterarCusto As Boolean
    Public Property CodEnc01 As String
    Public Property CodEnc01AgregaValores As Boolean
    Public Property CodEnc01Obrigatorio As Boolean
    Public Property CodEnc02 As String
    Public Property CodEnc02AgregaValores As Boolean
    Public Property CodEnc02Obrigatorio As Boolean
    Public Property PreparacaoAutomatica As Boolean
    Public Property UltimoLocalEntrega As Boolean
    Public Sub New()
        CodEnc01 = ""
        CodEnc01AgregaValores = False
        CodEnc01Obrigatorio = False
        CodEnc02 = ""
        CodEnc02AgregaValores = False
        CodEnc02Obrigatorio = False
        ' Only these two settings default to True; AlterarCusto is never assigned here, so it
        ' keeps the Boolean default False.
        PreparacaoAutomatica = True
        UltimoLocalEntrega = True

    End Sub
End Class

Public Class EncomendasEstado
    Public Property Emitidas As Boolean
    Public Property EmPreparacao As Boolean
    Public Property Preparadas As Boolean
    Public Property RecebidasPar As Boolean
    Public Property RecebidasTot As Boolean

    Public Sub New()
        EmPreparacao = True
        Preparadas = True
        Emitidas = True
        RecebidasPar = True
        ' RecebidasTot alone starts False, so a new instance has four of its five flags set.
        RecebidasTot = False

    End Sub
End Class
