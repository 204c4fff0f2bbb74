' Keeps the equipment form's warranty, maintenance-contract and object-state controls in step with
' their checkboxes, dates and readings. Two checks colour a date green while it is still valid,
' and two others enable or disable fields. When a checkbox is cleared, each affected field's value
' is kept in its Tag and the field is blanked. Checking it again restores the value from the Tag,
' so switching the option off and on does not lose what was entered.
Partial Public Class RegEquipamento
    Inherits System.Windows.Forms.Form


#Region "Verificar Dados"

    Public Sub VerificarDataGarantia()

        Dim Ok As Boolean = True

        ' A warranty date earlier than today marks the warranty as expired, while today itself
        ' still counts as valid.
        If IsDate(DataGarantia.DateValue) Then
            If CDate(DataGarantia.DateValue) < Now.Date Then
                Ok = False
            End If
        End If

        ' The warranty also counts as expired once the last reading has passed the warranty
        ' reading, e.g. 5000 < 6000. The check is skipped when either text is not numeric.
        If IsNumeric(RegGarantia.Text) AndAlso IsNumeric(UltRegisto.Text) AndAlso CDbl(RegGarantia.Text) < CDbl(UltRegisto.Text) Then
            Ok = False
        End If

        ' Ok starts True, so blank or invalid entries in both fields still show green.
        DataGarantia.ForeColor = If(Ok, Color.Green, SystemColors.ControlText)
        RegGarantia.ForeColor = If(Ok, Color.Green, SystemColors.ControlText)


    End Sub

    Public Sub VerificarDataManutencao()

        ' Green needs a valid date strictly after today, so a contract ending today is shown as
        ' expired.
        DataValidadeContrato.ForeColor = If(Not IsDate(DataValidadeContrato.DateValue) OrElse CDate(DataValidadeContrato.DateValue).Date <= Now.Date, SystemColors.ControlText, Color.Green)

    End Sub

    Public Sub VerificarEstadoObjecto()

        If CBEstadoObjecto.Checked Then
            PBObjecto.Image = My.Resources.ObjInativo
            LBIndisponibilidade.Text = Funcoes.LoadString("F0703").ToUpper

            DataEstadoObjecto.Enabled = True
            ' Restores the date kept in Tag when the state was last cleared, or today's date in
            ' Propriedades.DateFormat if none was kept.
            DataEstadoObjecto.DateValue = CStr(If(Not String.IsNullOrEmpty(CStr(DataEstadoObjecto.Tag)), DataEstadoObjecto.Tag, Now.ToString(Propriedades.DateFormat)))
        Else

            ' ObjectoInd and ObjectoManut together choose one of four images, and maintenance adds
            ' a second label line.
            If ObjectoInd Then
                If ObjectoManut Then
                    PBObjecto.Image = My.Resources.ObjAtivoIndispManut
                    LBIndisponibilidade.Text = Funcoes.LoadString("F1256").ToUpper & Environment.NewLine & Funcoes.LoadString("F4111").ToUpper
                Else
                    PBObjecto.Image = My.Resources.ObjAtivoIndisp
                    LBIndisponibilidade.Text = Funcoes.LoadString("F1256").ToUpper
                End If
            Else
                If ObjectoManut Then
                    PBObjecto.Image = My.Resources.ObjAtivoDispManut
                    LBIndisponibilidade.Text = Funcoes.LoadString("F1293").ToUpper & Environment.NewLine & Funcoes.LoadString("F4111").ToUpper
                Else
                    PBObjecto.Image = My.Resources.ObjAtivoDisp
                    LBIndisponibilidade.Text = Funcoes.LoadString("F1293").ToUpper
                End If
            End If

            DataEstadoObjecto.Enabled = False
            DataEstadoObjecto.Tag = DataEstadoObjecto.DateValue
            DataEstadoObjecto.DateValue = ""
        End If

    End Sub

    Public Sub VerificarGarantia()

        'DataGarantia
        If CBGarantia.Checked Then
            DataGarantia.Enabled = True
            DataGarantia.DateValue = CStr(DataGarantia.Tag)
        Else
            DataGarantia.Enabled = False
            DataGarantia.Tag = DataGarantia.DateValue
            DataGarantia.DateValue = ""
        End If

        'RegGarantia
        If CBGarantia.Checked Then
            RegGarantia.Enabled = True
            RegGarantia.Text = CStr(RegGarantia.Tag)
        Else
            RegGarantia.Enabled = False
            RegGarantia.Tag = RegGarantia.Text
            RegGarantia.Text = ""
        End If

        'Contrato
        FornecedorGarantia.Enabled = CBGarantia.Checked

        'FornecedorGarantia
        If CBGarantia.Checked Then

            CodFornecedorGarantia.Enabled = True

            ' With no warranty supplier kept yet, the main supplier code in CodFornecedor.Tag is
            ' used as the default before loading.
            If String.IsNullOrEmpty(CStr(CodFornecedorGarantia.Tag)) Then
                CodFornecedorGarantia.Tag = CodFornecedor.Tag
            End If

            CarregarFornecedorGarantia()

        Else
            CodFornecedorGarantia.Enabled = False
            CodFornecedorGarantia.Text = ""
            ' Keeps the loaded supplier's code in Tag so that checking the box again reloads the
            ' same supplier.
            CodFornecedorGarantia.Tag = RegFornecedorGarantia.CodFornecedor
        End If

        'ObsGarantia
        If CBGarantia.Checked Then
            ObsGarantia.Enabled = True
            ObsGarantia.Text = CStr(ObsGarantia.Tag)
        Else
            ObsGarantia.Enabled = False
            ObsGarantia.Tag = ObsGarantia.Text
            ObsGarantia.Text = ""
        End If

    End Sub

#End Region

End Class
