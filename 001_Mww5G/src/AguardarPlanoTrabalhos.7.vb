' Declares, inside the form's partial class, a five-member enumeration and a value-type structure
' that groups four string codes, two dates and one Double value.
Partial Public Class AguardarPlanoTrabalhos
    Inherits Form

#Region "Tipos"
    Public Enum EstadoOT
        TM
        EM
        PR
        FMP
        NR
    End Enum

    Public Structure Trabalho
        Dim CodFicha As String
        Dim CoObjecto As String
        Dim CodTipoTrabalho As String
        Dim DataCalendario As Date
        Dim DataProgramada As Date
        Dim ProximaFicha As String
        Dim RegProgramado As Double
    End Structure
#End Region

End Class
