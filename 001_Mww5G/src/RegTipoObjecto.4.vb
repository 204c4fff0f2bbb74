' Saves a type-of-object record edited on this form together with its characteristics, organs,
' symptoms and causes, and adds causes, symptoms and organs to the form's in-memory lists before
' they are saved. GravarTipoObjecto is the entry point. After ValidarDados passes, it updates the
' TipObjeto row, then calls GravarCaracteristicas, GravarOrgaos, GravarSintomas and GravarCausas
' in that order, and can also write audit comparisons. The Incluir methods open selection dialogs,
' append to the shared Causas, Sintomas and DscOrgaos lists and their list views, and enable
' Aplicar; the Gravar methods later write those same lists. Causes and symptoms are rewritten by
' deleting every link row for the code and inserting the list again, one row at a time for the JET
' engine or as one multi-row INSERT for SQL.
Partial Public Class RegTipoObjecto
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces the cause links of this object type. Every TipObjetoCausas row whose CodTipObj
    ''' equals Codigo.Text is deleted first, and if that delete reports failure the method returns
    ''' before inserting anything. Causas is then sorted in place, so rows go in in ascending string
    ''' order and the list stays sorted afterwards.
    ''' </summary>
    Public Sub GravarCausas()

        Dim Reg As String
        Dim Sql As String

        'Variáveis BD
        Dim BDvar(1) As ObsaRen.Functions.Param

        'Apagar registos
        If Not Funções.BDDelete("DELETE FROM TipObjetoCausas WHERE CodTipObj = '" & Funções.FixString(Codigo.Text) & "'") Then Exit Sub

        'Gravar registos
        Causas.Sort()

        ' The insert path depends on Propriedades.MotorBD; for any value other than JET or SQL the
        ' delete above has already run and nothing is inserted.
        If Propriedades.MotorBD = "JET" Then
            BDvar(0).Campo = "CodTipObj"
            BDvar(0).Tipo = DbType.String
            BDvar(0).Valor = Codigo.Text
            BDvar(1).Campo = "CodCausa_"
            ' The column is typed Double although each value assigned below is a cause code string
            ' taken from Causas.
            BDvar(1).Tipo = DbType.Double

            ' The wait cursor covers the row-by-row inserts and is set back to the default only
            ' after the loop ends.
            Cursor = Cursors.WaitCursor

            ' One insert per cause, reusing the same BDvar array with only the second value
            ' changed; the result of each insert is not checked.
            For Each Reg In Causas
                BDvar(1).Valor = Reg
                Funções.BDInserir("TipObjetoCausas", BDvar)
            Next

            Cursor = Cursors.Default

        ElseIf Propriedades.MotorBD = "SQL" Then

            'Criar instrução SQL para guardar Causas
            Sql = ""

            ' Builds the VALUES part of a single multi-row INSERT; the first tuple opens with
            ' VALUES and each later one with a comma.
            For Each Reg In Causas
                ' For Codigo A1 and Causas {3, 7}, assuming FixString leaves those values
                ' unchanged, Sql becomes VALUES (N'A1', N'3') , (N'A1', N'7') .
                Sql = Sql & If(Sql = "", "VALUES (N'", ", (N'") & Funções.FixString(Codigo.Text) & "', N'" & Funções.FixString(Reg) & "') "
            Next

            'Gravar dados BD
            If Sql <> "" Then
                ' The column list is prefixed only after the loop, so an empty Causas list sends
                ' no statement and the object type is left with no causes.
                Sql = "INSERT INTO TipObjetoCausas (CodTipObj, CodCausa_) " & Sql
                Funções.BDInserir(Sql)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Writes each entry of DscOrgaos to the Orgaos table, updating rows that already exist and
    ''' inserting new ones; unlike causes and symptoms, no rows are deleted first.
    ''' </summary>
    Public Sub GravarOrgaos()
        ' Indexes 0 to 20 hold the 21 language labels and index 21 holds the object type code.
        Dim BDvar(21) As ObsaRen.Functions.Param
        ' CodOrgao_ receives the Portuguese description (DescricaoPT); the suffixed columns take
        ' the other languages.
        BDvar(0).Campo = "CodOrgao_"
        BDvar(0).Tipo = DbType.String
        BDvar(1).Campo = "CodOrgaoBA"
        BDvar(1).Tipo = DbType.String
        BDvar(2).Campo = "CodOrgaoBR"
        BDvar(2).Tipo = DbType.String
        BDvar(3).Campo = "CodOrgaoCN"
        BDvar(3).Tipo = DbType.String
        BDvar(4).Campo = "CodOrgaoCZ"
        BDvar(4).Tipo = DbType.String
        BDvar(5).Campo = "CodOrgaoDE"
        BDvar(5).Tipo = DbType.String
        BDvar(6).Campo = "CodOrgaoEN"
        BDvar(6).Tipo = DbType.String
        BDvar(7).Campo = "CodOrgaoES"
        BDvar(7).Tipo = DbType.String
        BDvar(8).Campo = "CodOrgaoFR"
        BDvar(8).Tipo = DbType.String
        BDvar(9).Campo = "CodOrgaoHR"
        BDvar(9).Tipo = DbType.String
        BDvar(10).Campo = "CodOrgaoHU"
        BDvar(10).Tipo = DbType.String
        BDvar(11).Campo = "CodOrgaoIT"
        BDvar(11).Tipo = DbType.String
        BDvar(12).Campo = "CodOrgaoNL"
        BDvar(12).Tipo = DbType.String
        BDvar(13).Campo = "CodOrgaoNO"
        BDvar(13).Tipo = DbType.String
        BDvar(14).Campo = "CodOrgaoPL"
        BDvar(14).Tipo = DbType.String
        BDvar(15).Campo = "CodOrgaoRO"
        BDvar(15).Tipo = DbType.String
        BDvar(16).Campo = "CodOrgaoRU"
        BDvar(16).Tipo = DbType.String
        BDvar(17).Campo = "CodOrgaoSA"
        BDvar(17).Tipo = DbType.String
        BDvar(18).Campo = "CodOrgaoSR"
        BDvar(18).Tipo = DbType.String
        BDvar(19).Campo = "CodOrgaoTH"
        BDvar(19).Tipo = DbType.String
        BDvar(20).Campo = "CodOrgaoVN"
        BDvar(20).Tipo = DbType.String
        BDvar(21).Campo = "CodTipObj"
        BDvar(21).Tipo = DbType.String
        ' The object type code is the same for every organ, so it is set once outside the loop,
        ' and each pass only overwrites indexes 0 to 20.
        BDvar(21).Valor = Codigo.Text
        For Each DadosCaract In DscOrgaos
            BDvar(0).Valor = DadosCaract.DescricaoPT
            BDvar(1).Valor = DadosCaract.DescricaoBA
            BDvar(2).Valor = DadosCaract.DescricaoBR
            BDvar(3).Valor = DadosCaract.DescricaoCN
            BDvar(4).Valor = DadosCaract.DescricaoCZ
            BDvar(5).Valor = DadosCaract.DescricaoDE
            BDvar(6).Valor = DadosCaract.DescricaoEN
            BDvar(7).Valor = DadosCaract.DescricaoES
            BDvar(8).Valor = DadosCaract.DescricaoFR
            BDvar(9).Valor = DadosCaract.DescricaoHR
            BDvar(10).Valor = DadosCaract.DescricaoHU
            BDvar(11).Valor = DadosCaract.DescricaoIT
            BDvar(12).Valor = DadosCaract.DescricaoNL
            BDvar(13).Valor = DadosCaract.DescricaoNO
            BDvar(14).Valor = DadosCaract.DescricaoPL
            BDvar(15).Valor = DadosCaract.DescricaoRO
            BDvar(16).Valor = DadosCaract.DescricaoRU
            BDvar(17).Valor = DadosCaract.DescricaoSA
            BDvar(18).Valor = DadosCaract.DescricaoSR
            BDvar(19).Valor = DadosCaract.DescricaoTH
            BDvar(20).Valor = DadosCaract.DescricaoVN
            ' A CodCaract of zero or more updates the row whose UltAptOrg equals it, and a
            ' negative value is treated as not yet stored and inserted. For example, entries with
            ' codes 4 and -1 give one update filtered by UltAptOrg = 4 and one insert.
            If DadosCaract.CodCaract >= 0 Then
                Funções.BDActualizar("Orgaos", BDvar, "UltAptOrg = " & DadosCaract.CodCaract)
            Else
                Funções.BDInserir("Orgaos", BDvar)
            End If
        Next
    End Sub

    ''' <summary>
    ''' Uses the same delete-then-reinsert scheme as GravarCausas, applied to TipObjetoSintomas and
    ''' the Sintomas list; a failed delete ends the method before any insert.
    ''' </summary>
    Public Sub GravarSintomas()

        Dim Reg As String
        Dim Sql As String

        'Variáveis BD
        Dim BDvar(1) As ObsaRen.Functions.Param

        'Apagar registos
        If Not Funções.BDDelete("DELETE FROM TipObjetoSintomas WHERE CodTipObj = '" & Funções.FixString(Codigo.Text) & "'") Then Exit Sub

        'Gravar registos
        Sintomas.Sort()

        ' Only the JET and SQL engines insert rows; with any other MotorBD value the symptoms stay
        ' deleted.
        If Propriedades.MotorBD = "JET" Then
            BDvar(0).Campo = "CodTipObj"
            BDvar(0).Tipo = DbType.String
            BDvar(0).Valor = Codigo.Text
            BDvar(1).Campo = "CodSintom"
            ' CodSintom is typed Double while the values are symptom code strings from Sintomas.
            BDvar(1).Tipo = DbType.Double

            Cursor = Cursors.WaitCursor

            ' One insert per symptom, reusing BDvar; results are not checked, and the cursor is
            ' reset after the last row.
            For Each Reg In Sintomas
                BDvar(1).Valor = Reg
                Funções.BDInserir("TipObjetoSintomas", BDvar)
            Next

            Cursor = Cursors.Default

        ElseIf Propriedades.MotorBD = "SQL" Then

            'Criar instrução SQL para guardar Sintomas
            Sql = ""

            ' Same VALUES builder as for causes: Codigo AB and Sintomas {2, 5} give VALUES (N'AB',
            ' N'2') , (N'AB', N'5') when FixString keeps those values unchanged.
            For Each Reg In Sintomas
                Sql = Sql & If(Sql = "", "VALUES (N'", ", (N'") & Funções.FixString(Codigo.Text) & "', N'" & Funções.FixString(Reg) & "') "
            Next

            'Gravar dados BD
            If Sql <> "" Then
                ' The prefix is added only when at least one symptom exists, so an empty list
                ' issues no INSERT.
                Sql = "INSERT INTO TipObjetoSintomas (CodTipObj, CodSintom) " & Sql
                Funções.BDInserir(Sql)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Returns False without saving anything when ValidarDados fails or the TipObjeto update
    ''' reports failure. Returns True only after the main row and the four child saves have run and
    ''' the list view row has been refreshed.
    ''' </summary>
    Public Function GravarTipoObjecto() As Boolean
        If ValidarDados() Then
            ' 62 parameters: index 0 is the code, 1 to 21 are the language descriptions, and 22 to
            ' 61 are the 40 characteristic labels.
            Dim BDvar(61) As ObsaRen.Functions.Param
            ' A new log object is created on every call to hold the values being saved; it is
            ' keyed by CodTipoObjecto, the code the record is looked up by, not by Codigo.Text.
            LogTipObjetoDestino = New ObsaRen.LogTipObjeto With {.CodTipObj = CodTipoObjecto}
            BDvar(0).Campo = "CodTipObj"
            BDvar(0).Tipo = DbType.String
            ' The code column is written from Codigo.Text while the update filter below uses
            ' CodTipoObjecto, so an edited code replaces the stored one in the same update.
            BDvar(0).Valor = Codigo.Text
            BDvar(1).Campo = "DscTipObjBA"
            BDvar(1).Tipo = DbType.String
            BDvar(1).Valor = DscParam.DescricaoBA
            LogTipObjetoDestino.DscTipObjBA = DscParam.DescricaoBA
            BDvar(2).Campo = "DscTipObjBR"
            BDvar(2).Tipo = DbType.String
            BDvar(2).Valor = DscParam.DescricaoBR
            LogTipObjetoDestino.DscTipObjBR = DscParam.DescricaoBR
            BDvar(3).Campo = "DscTipObjCN"
            BDvar(3).Tipo = DbType.String
            BDvar(3).Valor = DscParam.DescricaoCN
            LogTipObjetoDestino.DscTipObjCN = DscParam.DescricaoCN
            BDvar(4).Campo = "DscTipObjCZ"
            BDvar(4).Tipo = DbType.String
            BDvar(4).Valor = DscParam.DescricaoCZ
            LogTipObjetoDestino.DscTipObjCZ = DscParam.DescricaoCZ
            BDvar(5).Campo = "DscTipObjDE"
            BDvar(5).Tipo = DbType.String
            BDvar(5).Valor = DscParam.DescricaoDE
            LogTipObjetoDestino.DscTipObjDE = DscParam.DescricaoDE
            LogTipObjetoDestino.DscTipObjEN = DscParam.DescricaoEN
            BDvar(6).Campo = "DscTipObjEN"
            BDvar(6).Tipo = DbType.String
            BDvar(6).Valor = DscParam.DescricaoEN
            BDvar(7).Campo = "DscTipObjES"
            BDvar(7).Tipo = DbType.String
            BDvar(7).Valor = DscParam.DescricaoES
            LogTipObjetoDestino.DscTipObjES = DscParam.DescricaoES
            BDvar(8).Campo = "DscTipObjFR"
            BDvar(8).Tipo = DbType.String
            BDvar(8).Valor = DscParam.DescricaoFR
            LogTipObjetoDestino.DscTipObjFR = DscParam.DescricaoFR
            BDvar(9).Campo = "DscTipObjHR"
            BDvar(9).Tipo = DbType.String
            BDvar(9).Valor = DscParam.DescricaoHR
            LogTipObjetoDestino.DscTipObjHR = DscParam.DescricaoHR
            BDvar(10).Campo = "DscTipObjHU"
            BDvar(10).Tipo = DbType.String
            BDvar(10).Valor = DscParam.DescricaoHU
            LogTipObjetoDestino.DscTipObjHU = DscParam.DescricaoHU
            BDvar(11).Campo = "DscTipObjIT"
            BDvar(11).Tipo = DbType.String
            BDvar(11).Valor = DscParam.DescricaoIT
            LogTipObjetoDestino.DscTipObjIT = DscParam.DescricaoIT
            BDvar(12).Campo = "DscTipObjNL"
            BDvar(12).Tipo = DbType.String
            BDvar(12).Valor = DscParam.DescricaoNL
            LogTipObjetoDestino.DscTipObjNL = DscParam.DescricaoNL
            BDvar(13).Campo = "DscTipObjNO"
            BDvar(13).Tipo = DbType.String
            BDvar(13).Valor = DscParam.DescricaoNO
            LogTipObjetoDestino.DscTipObjNO = DscParam.DescricaoNO
            BDvar(14).Campo = "DscTipObjPL"
            BDvar(14).Tipo = DbType.String
            BDvar(14).Valor = DscParam.DescricaoPL
            LogTipObjetoDestino.DscTipObjPL = DscParam.DescricaoPL
            ' The unsuffixed DscTipObj column holds the Portuguese description.
            BDvar(15).Campo = "DscTipObj"
            BDvar(15).Tipo = DbType.String
            BDvar(15).Valor = DscParam.DescricaoPT
            LogTipObjetoDestino.DscTipObj = DscParam.DescricaoPT
            BDvar(16).Campo = "DscTipObjRO"
            BDvar(16).Tipo = DbType.String
            BDvar(16).Valor = DscParam.DescricaoRO
            LogTipObjetoDestino.DscTipObjRO = DscParam.DescricaoRO
            BDvar(17).Campo = "DscTipObjRU"
            BDvar(17).Tipo = DbType.String
            BDvar(17).Valor = DscParam.DescricaoRU
            LogTipObjetoDestino.DscTipObjRU = DscParam.DescricaoRU
            BDvar(18).Campo = "DscTipObjSA"
            BDvar(18).Tipo = DbType.String
            BDvar(18).Valor = DscParam.DescricaoSA
            LogTipObjetoDestino.DscTipObjSA = DscParam.DescricaoSA
            BDvar(19).Campo = "DscTipObjSR"
            BDvar(19).Tipo = DbType.String
            BDvar(19).Valor = DscParam.DescricaoSR
            LogTipObjetoDestino.DscTipObjSR = DscParam.DescricaoSR
            BDvar(20).Campo = "DscTipObjTH"
            BDvar(20).Tipo = DbType.String
            BDvar(20).Valor = DscParam.DescricaoTH
            LogTipObjetoDestino.DscTipObjTH = DscParam.DescricaoTH
            BDvar(21).Campo = "DscTipObjVN"
            BDvar(21).Tipo = DbType.String
            BDvar(21).Valor = DscParam.DescricaoVN
            LogTipObjetoDestino.DscTipObjVN = DscParam.DescricaoVN
            ' The characteristic labels are not copied into LogTipObjetoDestino. Their changes are
            ' audited separately through LogCaractOrigem and LogCaractDestino.
            BDvar(22).Campo = "CarTip01_"
            BDvar(22).Tipo = DbType.String
            ' Column CarTipNN_ takes DscCaracteristicas(NN - 1), so CarTip01_ comes from index 0
            ' and CarTip40_ from index 39; DscCaracteristicas therefore needs at least 40 entries.
            BDvar(22).Valor = DscCaracteristicas(0).DescricaoPT
            BDvar(23).Campo = "CarTip02_"
            BDvar(23).Tipo = DbType.String
            BDvar(23).Valor = DscCaracteristicas(1).DescricaoPT
            BDvar(24).Campo = "CarTip03_"
            BDvar(24).Tipo = DbType.String
            BDvar(24).Valor = DscCaracteristicas(2).DescricaoPT
            BDvar(25).Campo = "CarTip04_"
            BDvar(25).Tipo = DbType.String
            BDvar(25).Valor = DscCaracteristicas(3).DescricaoPT
            BDvar(26).Campo = "CarTip05_"
            BDvar(26).Tipo = DbType.String
            BDvar(26).Valor = DscCaracteristicas(4).DescricaoPT
            BDvar(27).Campo = "CarTip06_"
            BDvar(27).Tipo = DbType.String
            BDvar(27).Valor = DscCaracteristicas(5).DescricaoPT
            BDvar(28).Campo = "CarTip07_"
            BDvar(28).Tipo = DbType.String
            BDvar(28).Valor = DscCaracteristicas(6).DescricaoPT
            BDvar(29).Campo = "CarTip08_"
            BDvar(29).Tipo = DbType.String
            BDvar(29).Valor = DscCaracteristicas(7).DescricaoPT
            BDvar(30).Campo = "CarTip09_"
            BDvar(30).Tipo = DbType.String
            BDvar(30).Valor = DscCaracteristicas(8).DescricaoPT
            BDvar(31).Campo = "CarTip10_"
            BDvar(31).Tipo = DbType.String
            BDvar(31).Valor = DscCaracteristicas(9).DescricaoPT
            BDvar(32).Campo = "CarTip11_"
            BDvar(32).Tipo = DbType.String
            BDvar(32).Valor = DscCaracteristicas(10).DescricaoPT
            BDvar(33).Campo = "CarTip12_"
            BDvar(33).Tipo = DbType.String
            BDvar(33).Valor = DscCaracteristicas(11).DescricaoPT
            BDvar(34).Campo = "CarTip13_"
            BDvar(34).Tipo = DbType.String
            BDvar(34).Valor = DscCaracteristicas(12).DescricaoPT
            BDvar(35).Campo = "CarTip14_"
            BDvar(35).Tipo = DbType.String
            BDvar(35).Valor = DscCaracteristicas(13).DescricaoPT
            BDvar(36).Campo = "CarTip15_"
            BDvar(36).Tipo = DbType.String
            BDvar(36).Valor = DscCaracteristicas(14).DescricaoPT
            BDvar(37).Campo = "CarTip16_"
            BDvar(37).Tipo = DbType.String
            BDvar(37).Valor = DscCaracteristicas(15).DescricaoPT
            BDvar(38).Campo = "CarTip17_"
            BDvar(38).Tipo = DbType.String
            BDvar(38).Valor = DscCaracteristicas(16).DescricaoPT
            BDvar(39).Campo = "CarTip18_"
            BDvar(39).Tipo = DbType.String
            BDvar(39).Valor = DscCaracteristicas(17).DescricaoPT
            BDvar(40).Campo = "CarTip19_"
            BDvar(40).Tipo = DbType.String
            BDvar(40).Valor = DscCaracteristicas(18).DescricaoPT
            BDvar(41).Campo = "CarTip20_"
            BDvar(41).Tipo = DbType.String
            BDvar(41).Valor = DscCaracteristicas(19).DescricaoPT
            BDvar(42).Campo = "CarTip21_"
            BDvar(42).Tipo = DbType.String
            BDvar(42).Valor = DscCaracteristicas(20).DescricaoPT
            BDvar(43).Campo = "CarTip22_"
            BDvar(43).Tipo = DbType.String
            BDvar(43).Valor = DscCaracteristicas(21).DescricaoPT
            BDvar(44).Campo = "CarTip23_"
            BDvar(44).Tipo = DbType.String
            BDvar(44).Valor = DscCaracteristicas(22).DescricaoPT
            BDvar(45).Campo = "CarTip24_"
            BDvar(45).Tipo = DbType.String
            BDvar(45).Valor = DscCaracteristicas(23).DescricaoPT
            BDvar(46).Campo = "CarTip25_"
            BDvar(46).Tipo = DbType.String
            BDvar(46).Valor = DscCaracteristicas(24).DescricaoPT
            BDvar(47).Campo = "CarTip26_"
            BDvar(47).Tipo = DbType.String
            BDvar(47).Valor = DscCaracteristicas(25).DescricaoPT
            BDvar(48).Campo = "CarTip27_"
            BDvar(48).Tipo = DbType.String
            BDvar(48).Valor = DscCaracteristicas(26).DescricaoPT
            BDvar(49).Campo = "CarTip28_"
            BDvar(49).Tipo = DbType.String
            BDvar(49).Valor = DscCaracteristicas(27).DescricaoPT
            BDvar(50).Campo = "CarTip29_"
            BDvar(50).Tipo = DbType.String
            BDvar(50).Valor = DscCaracteristicas(28).DescricaoPT
            BDvar(51).Campo = "CarTip30_"
            BDvar(51).Tipo = DbType.String
            BDvar(51).Valor = DscCaracteristicas(29).DescricaoPT
            BDvar(52).Campo = "CarTip31_"
            BDvar(52).Tipo = DbType.String
            BDvar(52).Valor = DscCaracteristicas(30).DescricaoPT
            BDvar(53).Campo = "CarTip32_"
            BDvar(53).Tipo = DbType.String
            BDvar(53).Valor = DscCaracteristicas(31).DescricaoPT
            BDvar(54).Campo = "CarTip33_"
            BDvar(54).Tipo = DbType.String
            BDvar(54).Valor = DscCaracteristicas(32).DescricaoPT
            BDvar(55).Campo = "CarTip34_"
            BDvar(55).Tipo = DbType.String
            BDvar(55).Valor = DscCaracteristicas(33).DescricaoPT
            BDvar(56).Campo = "CarTip35_"
            BDvar(56).Tipo = DbType.String
            BDvar(56).Valor = DscCaracteristicas(34).DescricaoPT
            BDvar(57).Campo = "CarTip36_"
            BDvar(57).Tipo = DbType.String
            BDvar(57).Valor = DscCaracteristicas(35).DescricaoPT
            BDvar(58).Campo = "CarTip37_"
            BDvar(58).Tipo = DbType.String
            BDvar(58).Valor = DscCaracteristicas(36).DescricaoPT
            BDvar(59).Campo = "CarTip38_"
            BDvar(59).Tipo = DbType.String
            BDvar(59).Valor = DscCaracteristicas(37).DescricaoPT
            BDvar(60).Campo = "CarTip39_"
            BDvar(60).Tipo = DbType.String
            BDvar(60).Valor = DscCaracteristicas(38).DescricaoPT
            BDvar(61).Campo = "CarTip40_"
            BDvar(61).Tipo = DbType.String
            BDvar(61).Valor = DscCaracteristicas(39).DescricaoPT
            'Função para actualizar o Tipo de Objecto
            If Funções.BDActualizar("TipObjeto", BDvar, "CodTipObj = '" & Funções.FixString(CodTipoObjecto) & "'", Principal.Utilizador) Then
                ' The child saves run only after the main update succeeds, and they use
                ' Codigo.Text, so with an edited code the links are written under the new code.
                ' Their outcomes are not checked, so they do not change the value returned.
                GravarCaracteristicas()
                GravarOrgaos()
                GravarSintomas()
                GravarCausas()
                ' Audit comparisons run only when change logging is on. The header logs are passed
                ' to LogAudit first, and the characteristic comparison follows.
                If RegAlteracoes.RegAlteracoes Then
                    LogAudit.CompararTipObjeto(LogTipObjetoOrigem, LogTipObjetoDestino)
                    ' LerCaracteristicas(False) runs after GravarCaracteristicas has written and
                    ' before CompararTipObjetoCaract reads LogCaractDestino.
                    LerCaracteristicas(False)
                    LogAudit.CompararTipObjetoCaract(LogCaractOrigem, LogCaractDestino)
                    ' The saved values are what the next save on this record is compared with.
                    LogTipObjetoOrigem = LogTipObjetoDestino
                    ' Origem is refilled from Destino before Destino is cleared, so the next save
                    ' compares against what was just written and starts with an empty Destino.
                    LogCaractOrigem.Clear()
                    LogCaractOrigem.AddRange(LogCaractDestino)
                    LogCaractDestino.Clear()
                End If
                'Apresenta alteração no ListView do formulário Tipos de Objectos
                With Principal.SelTiposObjectos.LVParam.Items(Reg)
                    ' The selector's list view row at index Reg gets the trimmed description and
                    ' is selected, focused and scrolled into view.
                    .SubItems(1).Text = Descricao.Text.Trim
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()
                End With
                Return True
            End If
        End If
        ' Reached when validation or the main update fails; none of the child saves or audit steps
        ' have run.
        Return False
    End Function

    ''' <summary>
    ''' Lets the user pick a cause in the shared Principal.SelCausas dialog and adds it both to the
    ''' Causas list, which GravarCausas writes, and to LVCausas. A cause already present is not
    ''' added twice but is highlighted.
    ''' </summary>
    Public Sub IncluirTipoObjetoCausa()
        With Principal.SelCausas
            ' The dialog instance belongs to Principal and is reused, so these settings are set
            ' again before each ShowDialog.
            .Parametrização = False
            .TipoObjecto = ""
            If .ShowDialog = Windows.Forms.DialogResult.OK Then
                With .LVParam
                    Dim Lv As ListViewItem
                    ' On OK, the first selected row's text is the cause code. IndexOf returns -1
                    ' when Causas does not hold that exact string yet.
                    Dim IRemoveCodigoCausa As Integer = Causas.IndexOf(.SelectedItems(0).Text)
                    If IRemoveCodigoCausa = -1 Then

                        Causas.Add(.SelectedItems(0).Text)

                        Lv = New ListViewItem
                        Lv.Text = .SelectedItems(0).Text
                        Lv.SubItems.Add(.SelectedItems(0).SubItems(1).Text)
                        ' Items.Add returns the added item, which Lv keeps for the highlighting
                        ' below; Aplicar is enabled because there is now an unsaved change.
                        Lv = LVCausas.Items.Add(Lv)
                        Aplicar.Enabled = True
                    Else

                        ' pertence a lista, se ja existe.. ultilizo ele mesmo

                        Lv = LVCausas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) x.Text = .SelectedItems(0).Text)

                    End If

                    ' Lv is Nothing when the code is in Causas but no LVCausas row has that text;
                    ' the highlight is then skipped.
                    If Lv IsNot Nothing Then
                        With Lv
                            .Focused = True
                            .Selected = True
                            .EnsureVisible()
                        End With
                    End If
                End With
            End If
        End With
    End Sub

    ''' <summary>
    ''' Opens a Reg1 dialog to add organs. If RegAlterado is set afterwards, the dialog's DscOrgao
    ''' entries are appended to DscOrgaos for GravarOrgaos to write later.
    ''' </summary>
    Public Sub IncluirTipoObjetoOrgao()
        ' NroOrgao is the smallest CodCaract in DscOrgaos when that value is negative, otherwise
        ' 0. Codes {5, -1, -3} give -3, and codes {2, 8} or an empty list give 0. Negative codes
        ' are the ones GravarOrgaos inserts rather than updates.
        Dim RegAt As New Reg1 With {.Tag = "IncluirOrgão", .NroOrgao = If(DscOrgaos.Count = 0 OrElse DscOrgaos.Min(Function(X) X.CodCaract) >= 0, 0, DscOrgaos.Min(Function(X) X.CodCaract))}
        With RegAt
            .ShowDialog()
            If RegAlterado Then
                For Each Item As ObsaRen.DscTipoObjecto In .DscOrgao
                    DscOrgaos.Add(Item)
                Next
                Aplicar.Enabled = True
                ' The flag is cleared so that a later call does not append entries when nothing
                ' changed in that dialog.
                RegAlterado = False
            End If
        End With
        ' Focus goes back to the organ list whether or not anything was added.
        LVOrgaos.Select()
        LVOrgaos.Focus()
    End Sub

    ''' <summary>
    ''' Same flow as IncluirTipoObjetoCausa, using Principal.SelSintomas, the Sintomas list read by
    ''' GravarSintomas, and LVSintomas.
    ''' </summary>
    Public Sub IncluirTipoObjetoSintoma()
        With Principal.SelSintomas
            .Parametrização = False
            .TipoObjecto = ""
            If .ShowDialog = DialogResult.OK Then
                With .LVParam
                    Dim Lv As ListViewItem
                    ' A result of -1 means the chosen symptom code is new: it is appended to
                    ' Sintomas and LVSintomas and Aplicar is enabled. Otherwise the existing list
                    ' view row is looked up by its text.
                    Dim IRemoveCodigoSintoma As Integer = Sintomas.IndexOf(.SelectedItems(0).Text)
                    If IRemoveCodigoSintoma = -1 Then

                        Sintomas.Add(.SelectedItems(0).Text)

                        Lv = New ListViewItem
                        Lv.Text = .SelectedItems(0).Text
                        Lv.SubItems.Add(.SelectedItems(0).SubItems(1).Text)
                        Lv = LVSintomas.Items.Add(Lv)
                        Aplicar.Enabled = True
                    Else

                        ' pertence a lista, se ja existe.. ultilizo ele mesmo

                        Lv = LVSintomas.Items.Cast(Of ListViewItem).FirstOrDefault(Function(x) x.Text = .SelectedItems(0).Text)

                    End If

                    ' Nothing is highlighted if no LVSintomas row carries the code.
                    If Lv IsNot Nothing Then
                        With Lv
                            .Focused = True
                            .Selected = True
                            .EnsureVisible()
                        End With
                    End If
                End With
            End If
        End With
    End Sub

End Class
