' Keeps the work-order form's controls in step with the chosen work type and pending-work code,
' and composes the order code string. CarregarTipoTrabalho takes the work-type code from
' CodTipoTrabalho.Tag and loads its record. It then switches the periodicity fields on or off,
' saving user entries in each control's Tag so they come back later. Finally it marks mandatory
' fields bold and brown. CodigoOT joins the type prefix and number.
Option Explicit On

Imports System.Drawing
Imports ObsaRen.Functions
Imports ObsaRen.Parametros

Partial Public Class RegOT
    Inherits System.Windows.Forms.Form

    Public Sub CarregarTipoTrabalho()
        With RegTipoTrabalho
            ' The record is reloaded only when nothing is loaded yet or the Tag holds a different
            ' code, so repeated calls with the same code skip the load.
            If String.IsNullOrEmpty(.CodTipoTrabalho) OrElse
             .CodTipoTrabalho <> CodTipoTrabalho.Tag Then
                .CodTipoTrabalho = CodTipoTrabalho.Tag
                Parametros.CarregarTipoTrabalho(RegTipoTrabalho)
            End If
            CodTipoTrabalho.Tag = .CodTipoTrabalho
            CodTipoTrabalho.Text = .Texto.ToUpper
            FichaOT.Sistematica = .Sistematico
            ' The periodicity group is enabled only for systematic types, and only when there is
            ' no project or the project's type is GerirOT.
            GBPeriodicidade.Enabled = .Sistematico And (RegProjecto1.CodProjecto = "" Or
                                        (RegProjecto1.CodProjecto <> "" And RegProjecto1.TipoProjecto = TipoProj.GerirOT))
            ' The individual periodicity fields start disabled whatever the type; only the group's
            ' enabled state changes.
            Calendario.Enabled = False
            UndCalendario.Enabled = False
            Registos.Enabled = False
            ProximaFMP.Enabled = False
            If .Sistematico Then
                ' This restores the values the non-systematic branch saved in the Tags, so
                ' switching type away and back keeps what the user entered.
                Calendario.Text = Calendario.Tag
                UndCalendario.SelectedIndex = UndCalendario.Tag
                Registos.Text = Registos.Tag
                ProximaFMP.Text = RegFMP.PróximaFMP
                ' DataFixa.Tag is saved as 1 or 0 below, hence the comparison with 1.
                DataFixa.Checked = DataFixa.Tag = 1
                RegistoFixo.Checked = RegistoFixo.Tag
                Notas.Visible = True
                RNC.Tag = "RNC"
                RNC.Text = Funções.LoadString("F0977")
                ToolTip.SetToolTip(RNC, Funções.LoadString("F1002"))
            Else
                ' Each value is saved into its Tag before the field is cleared.
                Calendario.Tag = Calendario.Text
                Calendario.Text = ""
                UndCalendario.Tag = UndCalendario.SelectedIndex
                UndCalendario.SelectedIndex = -1
                Registos.Tag = Registos.Text
                Registos.Text = ""
                ProximaFMP.Text = ""
                DataFixa.Tag = If(DataFixa.Checked, 1, 0)
                DataFixa.Checked = False
                RegistoFixo.Tag = If(RegistoFixo.Checked, 1, 0)
                RegistoFixo.Checked = False
                Notas.Visible = False
                RNC.Tag = "NR"
                RNC.Text = Funções.LoadString("F2358")
                ToolTip.SetToolTip(RNC, Funções.LoadString("F2359"))
            End If
            If OTParam.TituloOT Then
                Me.ActualizarTitulo()
            End If
            ' Mandatory-field emphasis applies only when a type is loaded and it is not planned.
            If .CodTipoTrabalho <> String.Empty And Not .Planeado Then
                ' FontStyle.Regular is 0 and Bold is 1. A VB True converts to -1, so its negation
                ' gives 1: a mandatory field becomes Bold, otherwise it stays Regular.
                Orgao.Font = New Font(Orgao.Font, FontStyle.Regular + -(OTParam.OrgaoObrigatorio))
                Orgao.ForeColor = If(OTParam.OrgaoObrigatorio, Color.Brown, System.Drawing.SystemColors.ControlText)
                Sintoma.Font = New Font(Sintoma.Font, FontStyle.Regular + -(OTParam.SintomaObrigatorio))
                Sintoma.ForeColor = If(OTParam.SintomaObrigatorio, Color.Brown, System.Drawing.SystemColors.ControlText)
                Causa.Font = New Font(Causa.Font, FontStyle.Regular + -(OTParam.CausaObrigatoria))
                Causa.ForeColor = If(OTParam.CausaObrigatoria, Color.Brown, System.Drawing.SystemColors.ControlText)
            Else
                Orgao.Font = New Font(Orgao.Font, FontStyle.Regular)
                Orgao.ForeColor = System.Drawing.SystemColors.ControlText
                Sintoma.Font = New Font(Sintoma.Font, FontStyle.Regular)
                Sintoma.ForeColor = System.Drawing.SystemColors.ControlText
                Causa.Font = New Font(Causa.Font, FontStyle.Regular)
                Causa.ForeColor = System.Drawing.SystemColors.ControlText
            End If
            ' The tasks label is emphasised only for a loaded, non-systematic type when the
            ' parameter requires a completed task.
            LBRTarefas.Font = New Font(LBRTarefas.Font, FontStyle.Regular + -(OTParam.TarefaRealizadaObrigatoria And
           .CodTipoTrabalho <> String.Empty And Not .Sistematico))
            LBRTarefas.ForeColor = If(OTParam.TarefaRealizadaObrigatoria And .CodTipoTrabalho <> String.Empty And Not .Sistematico, Color.Brown,
                                  System.Drawing.SystemColors.ControlText)
        End With
    End Sub
    Public Sub CarregarTrabPendente()
        With RegTrabPendente
            ' Unlike the work type, the pending record is reloaded on every call.
            .TrabPendente = CodTrabPendente.Tag
            Parametros.CarregarTrabPendente(RegTrabPendente)
            CodTrabPendente.Tag = .TrabPendente
            CodTrabPendente.Text = .TrabPendente.ToUpper
        End With
    End Sub

    Public Function CodigoOT() As String
        ' For example, " MN " and " 123" give "MN-123", while an empty type box gives just "123".
        Return If(String.IsNullOrEmpty(CBCodTipoOT.Text), "", CBCodTipoOT.Text.Trim + "-") + CodOT.Text.Trim
    End Function
End Class
