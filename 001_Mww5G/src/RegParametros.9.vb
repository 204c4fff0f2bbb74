' Saves which automatic indicators a user has chosen for the entity shown on this form, plus a
' manual per-record flag. GravarImpParamAutomatico works in two passes. For each item in
' LVParametros it updates the matching "Indicadores" row for the selected year with the flag,
' translated name and unit taken from ImpParamAuto. It then packs the analysis type and the
' enabled codes into one string, encrypts it, and stores it in ImpTipInd on the entity table
' picked by the form's Tag. GravarImpParamManual separately sets FlgTipInd on one "UnidadeVal"
' row.
Imports CrystalDecisions.CrystalReports.Engine
Imports ObsaRen

Partial Public Class RegParametros
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The form's Tag chooses both the entity type and the table, and CodEntidade.Tag holds the
    ''' entity code. Each ListView item's Tag holds an indicator code such as "CM" or "TDM-T". The
    ''' year comes from CBAno.
    ''' </summary>
    Public Sub GravarImpParamAutomatico()
        Dim Condição As String = String.Empty
        Dim Idioma As Integer = Propriedades.Idioma
        Dim ImpAna As String = String.Empty
        ' Uses the local currency only when it is set and differs from the global one. For
        ' example, a local currency of "" or one equal to the global currency both give the global
        ' currency.
        Dim Moeda As String = If(Principal.MoedaLocal <> "" AndAlso Not (Principal.MoedaLocal = Principal.MoedaGlobal), Principal.MoedaLocal, Principal.MoedaGlobal)

        ' A single-field record, filled in after the loop, that carries the encrypted ImpTipInd
        ' string.
        Dim Reg(0) As Functions.Param
        ' The integer Count is converted to Boolean, so zero items skips every per-indicator
        ' update, while the ImpTipInd write below still runs.
        If LVParametros.Items.Count Then
            ' These three fields are reused for every ListView item, and each Case overwrites all
            ' three values before the update. Field order is flag, localized indicator name, unit.
            Dim Param(2) As Functions.Param
            Param(0).Campo = "FlgTipInd"
            Param(0).Tipo = DbType.Boolean
            Param(1).Campo = "CodNamInd"
            Param(1).Tipo = DbType.String
            Param(2).Campo = "UndTipInd"
            Param(2).Tipo = DbType.String
            For Each x As ListViewItem In LVParametros.Items
                ' Units follow the indicator group. Cost codes (E_ flags) use the currency chosen
                ' above, counts use "UN", and time and hour codes use "H". "RF" alone takes its
                ' unit from RegObjecto.UndFuncionamento.
                Select Case x.Tag.ToString
                    Case "CM"
                        Param(0).Valor = ImpParamAuto.E_CM
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("CM", Idioma)
                        Param(2).Valor = Moeda

                    Case "CMP"
                        Param(0).Valor = ImpParamAuto.E_CMP
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("CMP", Idioma)
                        Param(2).Valor = Moeda

                    Case "CMCD"
                        Param(0).Valor = ImpParamAuto.E_CMCD
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("CMCD", Idioma)
                        Param(2).Valor = Moeda

                    Case "CMC"
                        Param(0).Valor = ImpParamAuto.E_CMC
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("CMC", Idioma)
                        Param(2).Valor = Moeda

                    Case "CPI"
                        Param(0).Valor = ImpParamAuto.E_CPI
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("CPI", Idioma)
                        Param(2).Valor = Moeda

                    Case "CLM"
                        Param(0).Valor = ImpParamAuto.E_CLM
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("CLM", Idioma)
                        Param(2).Valor = Moeda

                    Case "CSE"
                        Param(0).Valor = ImpParamAuto.E_CSE
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("CSE", Idioma)
                        Param(2).Valor = Moeda

                    Case "NOT"
                        Param(0).Valor = ImpParamAuto.T_NOT
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NOT", Idioma)
                        Param(2).Valor = "UN"

                    Case "NOTP"
                        Param(0).Valor = ImpParamAuto.T_NOTP
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NOTP", Idioma)
                        Param(2).Valor = "UN"

                    Case "NOTCD"
                        Param(0).Valor = ImpParamAuto.T_NOTCD
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NOTCD", Idioma)
                        Param(2).Valor = "UN"

                    Case "NAV"
                        Param(0).Valor = ImpParamAuto.T_NAV
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NAV", Idioma)
                        Param(2).Valor = "UN"

                    Case "NOTR"
                        Param(0).Valor = ImpParamAuto.T_NOTR
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NOTR", Idioma)
                        Param(2).Valor = "UN"

                    Case "NOTRP"
                        Param(0).Valor = ImpParamAuto.T_NOTRP
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NOTRP", Idioma)
                        Param(2).Valor = "UN"

                    Case "NOTRN"
                        Param(0).Valor = ImpParamAuto.T_NOTRN
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NOTRN", Idioma)
                        Param(2).Valor = "UN"

                    Case "NOTRC"
                        Param(0).Valor = ImpParamAuto.T_NOTRC
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NOTRC", Idioma)
                        Param(2).Valor = "UN"

                    Case "NPT"
                        Param(0).Valor = ImpParamAuto.T_NPT
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NPT", Idioma)
                        Param(2).Valor = "UN"

                    Case "NPA"
                        Param(0).Valor = ImpParamAuto.T_NPA
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NPA", Idioma)
                        Param(2).Valor = "UN"

                    Case "NPR"
                        Param(0).Valor = ImpParamAuto.T_NPR
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("NPR", Idioma)
                        Param(2).Valor = "UN"

                    Case "RF"
                        Param(0).Valor = ImpParamAuto.T_RF
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("RF", Idioma)
                        Param(2).Valor = RegObjecto.UndFuncionamento

                    Case "TRQ"
                        Param(0).Valor = ImpParamAuto.T_TRQ
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("TRQ", Idioma)
                        Param(2).Valor = "H"

                    Case "TF"
                        Param(0).Valor = ImpParamAuto.T_TF
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("TF", Idioma)
                        Param(2).Valor = "H"

                    Case "TIA"
                        Param(0).Valor = ImpParamAuto.T_TIA
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("TIA", Idioma)
                        Param(2).Valor = "H"

                    Case "TIM"
                        Param(0).Valor = ImpParamAuto.T_TIM
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("TIM", Idioma)
                        Param(2).Valor = "H"

                    Case "TDE"
                        Param(0).Valor = ImpParamAuto.T_TDE
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("TDE", Idioma)
                        Param(2).Valor = "H"

                    Case "PDI"
                        Param(0).Valor = ImpParamAuto.T_PDI
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("PDI", Idioma)
                        Param(2).Valor = "H"

                    Case "TDM"
                        Param(0).Valor = ImpParamAuto.T_TDM
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("TDM", Idioma)
                        Param(2).Valor = "H"

                    Case "TDM-T"
                        Param(0).Valor = ImpParamAuto.T_TDMT
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("TDM-T", Idioma)
                        Param(2).Valor = "H"

                    Case "TDR"
                        Param(0).Valor = ImpParamAuto.T_TDR
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("TDR", Idioma)
                        Param(2).Valor = "H"

                    Case "TDR-T"
                        Param(0).Valor = ImpParamAuto.T_TDRT
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("TDR-T", Idioma)
                        Param(2).Valor = "H"

                    Case "HHT"
                        Param(0).Valor = ImpParamAuto.O_HHT
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("HHT", Idioma)
                        Param(2).Valor = "H"

                    Case "HHMP"
                        Param(0).Valor = ImpParamAuto.O_HHMP
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("HHMP", Idioma)
                        Param(2).Valor = "H"

                    Case "HHMN"
                        Param(0).Valor = ImpParamAuto.O_HHMN
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("HHMN", Idioma)
                        Param(2).Valor = "H"

                    Case "HHMC"
                        Param(0).Valor = ImpParamAuto.O_HHMC
                        Param(1).Valor = Indicadores.ConverterParamAutoIndicador("HHMC", Idioma)
                        Param(2).Valor = "H"
                End Select

                ' The condition depends only on the form's Tag and the entity code, so it is the
                ' same on every iteration. Each branch ends with a space so the "AND CodTipInd
                ' ..." clause appended below joins correctly.
                If Tag = "CentrosCusto" Or Tag = "CentrosCustoInd" Then
                    Condição = "CodTipEnt = 'C' AND CodCenCst = '" & Funções.FixString(CodEntidade.Tag) & "' "
                ElseIf Tag = "Clientes" Or Tag = "ClientesInd" Or Tag = "ClientesPrincipal" Then
                    ' Client screens use entity type 'E' in Indicadores, while the ImpTipInd write
                    ' further down targets Forneced with CodTipEnt = 'C'.
                    Condição = "CodTipEnt = 'E' AND CodCliNte = '" & Funções.FixString(CodEntidade.Tag) & "' "
                ElseIf Tag = "Sistemas" Or Tag = "SistemasInd" Then
                    ' A systems screen with no entity code means the global level: rows are
                    ' matched by type 'P' alone, with no code filter. This mirrors the Options
                    ' update further down.
                    If CodEntidade.Tag = "" Then
                        Condição = "CodTipEnt = 'P' "
                    Else
                        Condição = "CodTipEnt = 'S' AND CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "' "
                    End If
                ElseIf Tag = "Objectos" Or Tag = "ObjectosInd" Then
                    Condição = "CodTipEnt = 'O' AND CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "' "
                ElseIf Tag = "TiposManut" Or Tag = "TiposManutInd" Then
                    Condição = "CodTipEnt = 'M' AND CodTipMan = '" & Funções.FixString(CodEntidade.Tag) & "' "
                ElseIf Tag = "TiposTrabalho" Or Tag = "TiposTrabalhoInd" Then
                    Condição = "CodTipEnt = 'T' AND CodTipTrb = '" & Funções.FixString(CodEntidade.Tag) & "' "
                End If
                ' Narrows the update to one indicator code and one year. Val reads the leading
                ' number of the combo text and gives 0 when the text does not start with a digit,
                ' so "12x" becomes 12. Entity and indicator codes pass through FixString before
                ' being placed in quotes.
                Funções.BDActualizar("Indicadores", Param, Condição & "AND CodTipInd = '" & Funções.FixString(x.Tag) & "' AND AnoIndCal = " & Val(CBAno.Text))
            Next
        End If


        ' ImpAna starts as the Analise value turned into text. Only when Analise is 6 are the
        ' enabled codes appended, each with a leading comma and in this fixed order. For example,
        ' Analise 6 with only E_CM and T_TF set gives "6,CM,TF", while Analise 3 gives just "3"
        ' whatever the flags are.
        With ImpParamAuto
            ImpAna = .Analise
            If .Analise = 6 Then
                If .E_CM Then
                    ImpAna &= ",CM"
                End If

                If .E_CMP Then
                    ImpAna &= ",CMP"
                End If

                If .E_CMCD Then
                    ImpAna &= ",CMCD"
                End If

                If .E_CMC Then
                    ImpAna &= ",CMC"
                End If

                If .E_CPI Then
                    ImpAna &= ",CPI"
                End If

                If .E_CLM Then
                    ImpAna &= ",CLM"
                End If

                If .E_CSE Then
                    ImpAna &= ",CSE"
                End If


                ' Count indicators follow the cost ones, so cost codes always come first in the
                ' stored list.
                If .T_NOT Then
                    ImpAna &= ",NOT"
                End If

                If .T_NOTP Then
                    ImpAna &= ",NOTP"
                End If

                If .T_NOTCD Then
                    ImpAna &= ",NOTCD"
                End If

                If .T_NAV Then
                    ImpAna &= ",NAV"
                End If

                If .T_NOTR Then
                    ImpAna &= ",NOTR"
                End If

                If .T_NOTRP Then
                    ImpAna &= ",NOTRP"
                End If

                If .T_NOTRN Then
                    ImpAna &= ",NOTRN"
                End If

                If .T_NOTRC Then
                    ImpAna &= ",NOTRC"
                End If

                If .T_NPT Then
                    ImpAna &= ",NPT"
                End If

                If .T_NPA Then
                    ImpAna &= ",NPA"
                End If

                If .T_NPR Then
                    ImpAna &= ",NPR"
                End If

                If .T_RF Then
                    ImpAna &= ",RF"
                End If

                If .T_TRQ Then
                    ImpAna &= ",TRQ"
                End If

                If .T_TF Then
                    ImpAna &= ",TF"
                End If

                If .T_TIA Then
                    ImpAna &= ",TIA"
                End If

                If .T_TIM Then
                    ImpAna &= ",TIM"
                End If

                If .T_TDE Then
                    ImpAna &= ",TDE"
                End If

                If .T_PDI Then
                    ImpAna &= ",PDI"
                End If

                If .T_TDM Then
                    ImpAna &= ",TDM"
                End If

                ' The flag names drop the hyphen, but the stored codes keep it ("TDM-T", "TDR-T"),
                ' matching the ListView tags and the Case labels above.
                If .T_TDMT Then
                    ImpAna &= ",TDM-T"
                End If

                If .T_TDR Then
                    ImpAna &= ",TDR"
                End If

                If .T_TDRT Then
                    ImpAna &= ",TDR-T"
                End If

                ' Hour indicators (O_ flags) are appended last.
                If .O_HHT Then
                    ImpAna &= ",HHT"
                End If

                If .O_HHMP Then
                    ImpAna &= ",HHMP"
                End If

                If .O_HHMN Then
                    ImpAna &= ",HHMN"
                End If

                If .O_HHMC Then
                    ImpAna &= ",HHMC"
                End If
            End If
        End With

        ' The string is encrypted before storage, so anything reading ImpTipInd must decrypt it
        ' before splitting on commas.
        ImpAna = Funções.Encriptar(ImpAna)
        Reg(0).Campo = "ImpTipInd"
        Reg(0).Tipo = DbType.String
        Reg(0).Valor = ImpAna
        ' Each entity type keeps ImpTipInd in its own table, keyed by its own code column. The Tag
        ' groups here match those used for the Indicadores condition.
        If Tag = "CentrosCusto" Or Tag = "CentrosCustoInd" Then
            Funções.BDActualizar("Cencusto", Reg, "CodCenCst = '" & Funções.FixString(CodEntidade.Tag) & "'")
        ElseIf Tag = "Clientes" Or Tag = "ClientesInd" Or Tag = "ClientesPrincipal" Then
            ' Clients are stored in Forneced, keyed by CodForNcd and restricted to CodTipEnt =
            ' 'C'.
            Funções.BDActualizar("Forneced", Reg, "CodForNcd = '" & Funções.FixString(CodEntidade.Tag) & "' AND CodTipEnt = 'C'")
        ElseIf Tag = "Sistemas" Or Tag = "SistemasInd" Then
            If CodEntidade.Tag = "" Then
                ' At the global systems level, the value goes to the Options table with an empty
                ' condition string.
                Funções.BDActualizar("Options", Reg, "")
            Else
                Funções.BDActualizar("Sistemas", Reg, "CodSistem = '" & Funções.FixString(CodEntidade.Tag) & "'")
            End If
        ElseIf Tag = "Objectos" Or Tag = "ObjectosInd" Then
            Funções.BDActualizar("Objectos", Reg, "CodObjeto = '" & Funções.FixString(CodEntidade.Tag) & "'")
        ElseIf Tag = "TiposManut" Or Tag = "TiposManutInd" Then
            Funções.BDActualizar("TipManut", Reg, "CodTipMan = '" & Funções.FixString(CodEntidade.Tag) & "'")
        ElseIf Tag = "TiposTrabalho" Or Tag = "TiposTrabalhoInd" Then
            Funções.BDActualizar("TipTrabalho", Reg, "CodTipTrb = '" & Funções.FixString(CodEntidade.Tag) & "'")
        End If
    End Sub

    ''' <summary>
    ''' Reg is a numeric key matched against UltUndRef and concatenated into the condition without
    ''' quotes. ImpParam becomes the new FlgTipInd value.
    ''' </summary>
    Public Sub GravarImpParamManual(ByVal Reg As Integer, ByVal ImpParam As Boolean)
        Dim Campos(0) As Functions.Param
        Campos(0).Campo = "FlgTipInd"
        Campos(0).Tipo = DbType.Boolean
        Campos(0).Valor = ImpParam
        ' Updates every UnidadeVal row whose UltUndRef equals Reg, and touches no other field.
        Funções.BDActualizar("UnidadeVal", Campos, "UltUndRef = " & Reg)
    End Sub

End Class
