' Keeps a row of type 'U' in PrevisaoPlan for the code held in CodOT.Tag and mirrors it in
' LVPOutros. RegistoFornecedor first looks that row up. If the row has a non-null UltAptPrv, it
' only rewrites CodForNcd with CodEspecialidade.Tag and reselects the matching list item.
' Otherwise it picks the lowest free three-digit CodSrvico among the 'O' rows for the same code,
' asks Funções.CalcularCódigoPrevisãoOT for a new key, inserts the 'U' row and appends a list item
' built from the same values.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen
Imports System.ComponentModel
Imports WindowsControl

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

#Region "Propriedades"
#End Region
#Region "Funções"

    Public Sub RegistoFornecedor()
        Dim EstePrevisão As Integer = -1
        ' Candidates start at 1, so the first code tried is "001".
        Dim PróximoNúmero As Integer = 1
        Dim SQLCommand As String = String.Empty
        Dim Existe As Boolean = False
        SQLCommand = "SELECT UltAptPrv FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipReg = 'U'"
        Using DS As DataSet = Funções.BDSelect(SQLCommand)
            If Not (DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0) Then
                Try
                    ' Only the first returned row is read; a null UltAptPrv or a failed conversion
                    ' leaves Existe False, so the insert path runs instead.
                    If DS.Tables(0).Rows(0).IsNull("UltAptPrv") = False Then
                        EstePrevisão = CInt(DS.Tables(0).Rows(0).Item("UltAptPrv"))
                        Existe = True
                    End If
                Catch ex As Exception
                End Try
            End If
            DS.Clear()
        End Using
        If Existe = True Then
            'ACTUALIZA-SE DADOS ACTUAIS
            Dim Parametros(0) As Functions.Param
            Parametros(0).Campo = "CodForNcd"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = CodEspecialidade.Tag
            ' The update filters on UltAptPrv alone, using the key read above, and the list is
            ' touched only when it reports success.
            If Funções.BDActualizar("PrevisaoPlan", Parametros, "UltAptPrv = " & CStr(EstePrevisão)) = True Then
                'SUCESSO
                Dim ListViewItem = LVPOutros.Items.Cast(Of ListViewItem).FirstOrDefault(Function(Actual) CInt(Actual.Tag) = EstePrevisão)
                ' If no list item carries the key, the database row is still updated but the list
                ' stays unchanged.
                If ListViewItem IsNot Nothing Then
                    ' Index 2 is the column the insert path fills with CodEspecialidade.Tag; index
                    ' 0 is the empty Text and index 1 the service code.
                    ListViewItem.SubItems(2).Text = CodEspecialidade.Tag
                    ListViewItem.Selected = True
                    ListViewItem.Focused = True
                    ListViewItem.EnsureVisible()
                End If
            End If
        Else
            SQLCommand = "SELECT CodSrvico FROM PrevisaoPlan WHERE CodOrdClb = '" & Funções.FixString(CodOT.Tag) & "' AND CodTipReg = 'O' ORDER BY CodSrvico"
            Using DS As DataSet = Funções.BDSelect(SQLCommand)
                ' With no 'O' rows the scan is skipped and "001" is used.
                If Not (DS.Tables.Count = 0 OrElse DS.Tables(0).Rows.Count = 0) Then
                    Try
                        ' DataTable.Select filters the rows already loaded, so one query serves
                        ' the whole scan. For example, with 001, 002 and 004 present, 001 and 002
                        ' match, 003 does not, and PróximoNúmero ends at 3.
                        Dim DRs() As DataRow = DS.Tables(0).Select("CodSrvico = '" & Funções.FixString(PróximoNúmero.ToString("000")) & "'")
                        Do While DRs.Length <> 0
                            PróximoNúmero += 1
                            DRs = DS.Tables(0).Select("CodSrvico = '" & Funções.FixString(PróximoNúmero.ToString("000")) & "'")
                        Loop
                    Catch ex As Exception
                    End Try
                End If
                DS.Clear()
            End Using
            ' A result of -1 skips the insert entirely, and nothing is added to the list.
            EstePrevisão = Funções.CalcularCódigoPrevisãoOT()
            If EstePrevisão <> -1 Then
                'INSERE-SE DADOS ACTUAIS
                Dim Parametros(7) As Functions.Param
                Parametros(0).Campo = "UltAptPrv"
                Parametros(0).Tipo = DbType.Double
                Parametros(0).Valor = EstePrevisão
                Parametros(1).Campo = "CodOrdClb"
                Parametros(1).Tipo = DbType.String
                Parametros(1).Valor = CodOT.Tag
                Parametros(2).Campo = "CodTipReg"
                Parametros(2).Tipo = DbType.String
                Parametros(2).Valor = "U"
                Parametros(3).Campo = "CodSrvico"
                Parametros(3).Tipo = DbType.String
                Parametros(3).Valor = PróximoNúmero.ToString("000")
                Parametros(4).Campo = "DscSrvico"
                Parametros(4).Tipo = DbType.String
                Parametros(4).Valor = DescricaoOT.Text
                Parametros(5).Campo = "CodForNcd"
                Parametros(5).Tipo = DbType.String
                Parametros(5).Valor = CodEspecialidade.Tag
                Parametros(6).Campo = "ValAptPrv"
                Parametros(6).Tipo = DbType.Double
                Parametros(6).Valor = 0
                Parametros(7).Campo = "CodConta_"
                Parametros(7).Tipo = DbType.String
                Parametros(7).Valor = Propriedades.RubOutros
                If Funções.BDInserir("PrevisaoPlan", Parametros) = True Then
                    ' Tag holds the key so a later call's update path can find this item.
                    Dim Item As New ListViewItem With {.Tag = EstePrevisão, .Text = ""}
                    Item.SubItems.Add(PróximoNúmero.ToString("000"))
                    Item.SubItems.Add(CodEspecialidade.Tag)
                    Item.SubItems.Add(DescricaoOT.Text)
                    Item.SubItems.Add((0R).ToDecimal())
                    Item.SubItems.Add(Propriedades.RubOutros)
                    ' Items.Add returns the item the list holds, and that item is the one selected
                    ' below.
                    Item = LVPOutros.Items.Add(Item)
                    If Item IsNot Nothing Then
                        Item.Selected = True
                        Item.Focused = True
                        Item.EnsureVisible()
                    End If
                End If
            End If
        End If
    End Sub
#End Region
End Class
