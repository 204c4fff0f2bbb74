' Fills the CodDocCustoSaidas field from the Gastos row matching CodIntDocCusto. The code goes in
' its Tag, and the code plus the uppercased description goes in its Text.
Imports System.Data.SqlClient
Imports CrystalDecisions.CrystalReports.Engine

Partial Public Class ConfGerais
  Inherits System.Windows.Forms.Form

  Public Sub CarregarCodGastos()
    Dim Sql As String = String.Empty
    ' Cleared first so that an empty key or a missing row leaves the field blank.
    CodDocCustoSaidas.Tag = ""
    CodDocCustoSaidas.Text = ""
    If Not String.IsNullOrEmpty(CodIntDocCusto) Then
      Sql = "SELECT CodDocCst, DscGastos FROM Gastos WHERE CodGastos = '" & Funcoes.FixString(CodIntDocCusto) & "'"
      Using dsDocCst As DataSet = Funcoes.BDSelect(Sql)
        If dsDocCst.Tables.Count <> 0 AndAlso dsDocCst.Tables(0).Rows.Count <> 0 Then
          Try
            With dsDocCst.Tables(0).Rows(0)
              CodDocCustoSaidas.Tag = If(Not (.IsNull("CodDocCst")), .Item("CodDocCst"), "")
              ' Example: code 12 with description "luz" shows "12 - LUZ"; an empty description
              ' shows only "12".
              CodDocCustoSaidas.Text = CodDocCustoSaidas.Tag & If(Not (.IsNull("DscGastos")) AndAlso .Item("DscGastos") <> "", " - " & .Item("DscGastos").ToString().ToUpper(), "")
            End With
          Catch ex As Exception
          End Try
        End If
        dsDocCst.Clear()
      End Using
    End If
  End Sub

End Class
