' Links a cost document to an order in GastosEnc only when that pair is not yet recorded, and
' switches the CodCenCusto field between showing the selected cost centre or the selected client.
Imports System.Data.OleDb

Imports System.Data
Imports WindowsControl

Partial Public Class RegEncOutroRec
    Inherits System.Windows.Forms.Form


    ' Integer ->


    '+---------------------------------------------------------------------------------+
    '+ Subroutine: Verificação do ultimo documento custo "Enc"                        +
    '+---------------------------------------------------------------------------------+
    Public Sub VerificarDocumentoCustoEncomenda()
        Dim A As String = String.Empty
        ' Param(1) gives two elements, indexes 0 and 1, one for each inserted column.
        Dim Param(1) As ObsaRen.Functions.Param
        Dim DocExiste As Boolean = False

        A = "SELECT CodGastos FROM GastosEnc WHERE UltRqcEnc = " & CodIntEncomenda & " AND CodGastos = '" & Funções.FixString(CodIntDocCusto) & "'"
        DS = Funções.BDSelect(A)
        ' An empty result set and a result with no tables both count as the document not yet being
        ' linked, so the insert below runs.
        If DS.Tables.Count <> 0 AndAlso DS.Tables.Item(0).Rows.Count <> 0 Then
            DocExiste = True
        End If

        If DocExiste = False Then
            Param(0).Campo = "CodGastos"
            Param(0).Tipo = DbType.String
            Param(0).Valor = CodIntDocCusto

            Param(1).Campo = "UltRqcEnc"
            Param(1).Tipo = DbType.Double
            Param(1).Valor = CodIntEncomenda

            ' Inserts only when no matching pair was found, so repeated calls with the same values
            ' add no second row.
            Funções.BDInserir("GastosEnc", Param)
        End If
    End Sub
    Public Sub VerificarEntidade()
        ' When the tag is neither value, the label and the field keep their previous contents.
        If CenCusto.Tag = "CenCusto" Then
            'Centro de Custo

            CenCusto.Text = Funções.LoadString("F0052") 'Centro de Custo
            CodCenCusto.ForeColor = If(RegCentroCusto.Inactivo, Color.Gray, SystemColors.WindowText)
            ' The code goes in Tag and the uppercased description goes in Text; missing values
            ' become empty strings.
            CodCenCusto.Tag = If(String.IsNullOrEmpty(RegCentroCusto.CodCenCusto), "", RegCentroCusto.CodCenCusto)
            CodCenCusto.Text = If(String.IsNullOrEmpty(RegCentroCusto.Texto), "", RegCentroCusto.Texto.ToUpper)
            CodCenCusto.MaxLength = 20

        ElseIf CenCusto.Tag = "Cliente" Then
            'Cliente

            CenCusto.Text = Funções.LoadString("F0053") 'Cliente
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = If(String.IsNullOrEmpty(RegCliente.CodCliente), "", RegCliente.CodCliente)
            CodCenCusto.Text = If(String.IsNullOrEmpty(RegCliente.Texto), "", RegCliente.Texto.ToUpper)
            CodCenCusto.MaxLength = 10

        End If
    End Sub

End Class
