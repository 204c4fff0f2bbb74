Partial Class RegTempoReq
    Inherits System.Windows.Forms.Form

    Friend WithEvents SexInicio As WindowsControl.TimeControl
    Friend WithEvents QuiInicio As WindowsControl.TimeControl
    Friend WithEvents QuaInicio As WindowsControl.TimeControl
    Friend WithEvents TerInicio As WindowsControl.TimeControl
    Friend WithEvents DomFim As WindowsControl.TimeControl
    Friend WithEvents SabFim As WindowsControl.TimeControl
    Friend WithEvents SexFim As WindowsControl.TimeControl
    Friend WithEvents QuiFim As WindowsControl.TimeControl
    Friend WithEvents QuaFim As WindowsControl.TimeControl
    Friend WithEvents TerFim As WindowsControl.TimeControl
    Friend WithEvents SegFim As WindowsControl.TimeControl
    Friend WithEvents LBDom As System.Windows.Forms.Label
    Friend WithEvents LBSab As System.Windows.Forms.Label
    Friend WithEvents LBSex As System.Windows.Forms.Label
    Friend WithEvents LBQui As System.Windows.Forms.Label
    Friend WithEvents LBQua As System.Windows.Forms.Label
    Friend WithEvents LBTer As System.Windows.Forms.Label
    Friend WithEvents LBInicio As System.Windows.Forms.Label
    Friend WithEvents DomTempo As System.Windows.Forms.TextBox
    Friend WithEvents SabTempo As System.Windows.Forms.TextBox
    Friend WithEvents SexTempo As System.Windows.Forms.TextBox
    Friend WithEvents QuiTempo As System.Windows.Forms.TextBox
    Friend WithEvents QuaTempo As System.Windows.Forms.TextBox
    Friend WithEvents TerTempo As System.Windows.Forms.TextBox
    Friend WithEvents SegTempo As System.Windows.Forms.TextBox
    Friend WithEvents Aplicar As System.Windows.Forms.Button
    Friend WithEvents OK As System.Windows.Forms.Button
    Friend WithEvents Cancelar As System.Windows.Forms.Button
    Friend WithEvents MoveFirst As System.Windows.Forms.Button
    Friend WithEvents MoveLast As System.Windows.Forms.Button
    Friend WithEvents MovePrevious As System.Windows.Forms.Button
    Friend WithEvents MoveNext As System.Windows.Forms.Button
    Friend WithEvents Registo As System.Windows.Forms.Label
    Friend WithEvents Data As WindowsControl.DateControl
    Friend WithEvents LBTempoDia As System.Windows.Forms.Label
    Friend WithEvents LBFim As System.Windows.Forms.Label
    Friend WithEvents LBData As System.Windows.Forms.Label
    Friend WithEvents LBTempo As System.Windows.Forms.Label
    Friend WithEvents Tempo As System.Windows.Forms.Label
    Friend WithEvents CBTempo As System.Windows.Forms.CheckBox
End Class
