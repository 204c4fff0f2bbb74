Option Explicit On

Imports Galgas.CoreLib
Imports System.Data.SqlClient
Imports ObsaRen.MyUser
Imports ObsaRen.MySysInfoCenter
Imports Mww.VizLog
Imports ObsaRen.MyDatabase
Imports ObsaRen.MyProcess
Imports ObsaRen.CONSTANTES

Partial Public Class RegIndSimples
    Inherits Form

#Region "Enumerados de Parâmetros"
    Public Structure Parametro
        Public TipoParam As Boolean '0-Param Global; 1-Param Local
        Public Param As String 'Código do Parâmetro utilizado na Func
        Public Operação As OpAritmética 'Tipo Operação Aritmética entre Parâmetros ( por Def : SOMA)
    End Structure

    Public Enum OpAritmética
        ''' <summary>
        ''' Nenhuma is -1 so that Soma becomes 0, the default value of a new Parametro's Operação.
        ''' </summary>
        Nenhuma = -1
        Soma
        Subtracção
    End Enum

#End Region

End Class
