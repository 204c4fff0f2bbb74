' Holds one record's values as public read-write auto-properties, with no logic, validation or
' links between them; Option Strict Off allows implicit narrowing conversions and late binding in
' this file.
Option Strict Off
Option Explicit On
Public Class LogFichas
       ''' <summary>
       ''' Double fields start at 0 and String fields start as Nothing until set, so callers reading
       ''' strings must handle a null value.
       ''' </summary>
       Property UltAptFic As Double
       Property CodFicha_ As String
       Property DscFicha_ As String
       ''' <summary>
       ''' Each suffixed String is stored separately and does not fall back to DscFicha_ when left
       ''' unset.
       ''' </summary>
       Property DscFichaBA As String
       Property DscFichaBR As String
       Property DscFichaCN As String
       Property DscFichaCZ As String
       Property DscFichaDE As String
       Property DscFichaEN As String
       Property DscFichaES As String
       Property DscFichaFR As String
       Property DscFichaHR As String
       Property DscFichaHU As String
       Property DscFichaIT As String
       Property DscFichaNL As String
       Property DscFichaNO As String
       Property DscFichaPL As String
       Property DscFichaRO As String
       Property DscFichaRU As String
       Property DscFichaSA As String
       Property DscFichaSR As String
       Property DscFichaTH As String
       Property DscFichaVN As String
       Property Tempo_Fic As Double
       Property PrdFicha_ As Double
       Property NroPrdFic As Double
       Property TxtTarefa As String
       ''' <summary>
       ''' As with the description group, each suffixed text is independent of TxtTarefa.
       ''' </summary>
       Property TxtTarefaBA As String
       Property TxtTarefaBR As String
       Property TxtTarefaCN As String
       Property TxtTarefaCZ As String
       Property TxtTarefaDE As String
       Property TxtTarefaEN As String
       Property TxtTarefaES As String
       Property TxtTarefaFR As String
       Property TxtTarefaHR As String
       Property TxtTarefaHU As String
       Property TxtTarefaIT As String
       Property TxtTarefaNL As String
       Property TxtTarefaNO As String
       Property TxtTarefaPL As String
       Property TxtTarefaRO As String
       Property TxtTarefaRU As String
       Property TxtTarefaSA As String
       Property TxtTarefaSR As String
       Property TxtTarefaTH As String
       Property TxtTarefaVN As String
       Property CodObjeto As String
       Property CodTipTrb As String
       Property NroPrdReg As Double
       Property NroHH_Fic As Double
       Property CstTotFic As Double
       Property CodFicPrx As String
       ''' <summary>
       ''' Starts False on a new instance until code assigns True.
       ''' </summary>
       Property FlgActivo As Boolean
   End Class
