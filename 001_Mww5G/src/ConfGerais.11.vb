' Enables or locks the numbering options for other rules based on the cost checkbox, since other
' rules are only allowed with cost; when cost is off, both options are also unchecked.
Partial Public Class ConfGerais
    Inherits System.Windows.Forms.Form

    Sub VerificarRegOutros() 'OUTRAS REGRAS SOMENTE É PERMITIDO SE TIVER CUSTO
        If CBCusto.Checked Then
            Me.CBRegONumAuto.Enabled = True
            ' The sequence field, format label and sequential checkbox are disabled in both
            ' branches, so only the auto-number checkbox differs.
            Me.NSeqRegO.Enabled = False
            Me.LBRegOFormato.Enabled = False
            Me.CBRegONumSeq.Enabled = False
        Else
            Me.CBRegONumAuto.Checked = False
            Me.CBRegONumAuto.Enabled = False
            Me.NSeqRegO.Enabled = False
            Me.LBRegOFormato.Enabled = False
            Me.CBRegONumSeq.Checked = False
            Me.CBRegONumSeq.Enabled = False
        End If
    End Sub
End Class
