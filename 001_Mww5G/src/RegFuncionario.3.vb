' Saves the employee edited on this form to the database: IncluirFuncionario inserts a new row and
' GravarFuncionario updates an existing one. Both return False at once when ValidarDados fails.
' After the main Funcionario row is written successfully, they save the linked document list
' through GravarDocumentos and, when RegAlterado is set, the notes through GravarNotas. Finally
' they reflect the result in the list on Principal.SelPessoal. GravarFuncionario also fills
' LogFuncDestino as the after-state that the audit compares with LogFuncOrigem.
Imports System.Data.OleDb
Imports ObsaRen
Imports ObsaRen.Functions
Imports ObsaRen.Dialogos.Forms
Imports GalteTra

Partial Public Class RegFuncionario
    Inherits System.Windows.Forms.Form

#Region "Variáveis Globais"
    ''Regista/Audita alteracoes ao envio
    ''Regista/Audita alteracoes ao envio

#End Region

#Region "Métodos"
    ''' <summary>
    ''' Inserts one LinksFuncionario row for each item of LVDocumentos, pairing the employee code
    ''' with the item text; an empty list inserts nothing. It never deletes, so an existing
    ''' employee's old links stay unless removed first, as GravarFuncionario does.
    ''' </summary>
    Public Sub GravarDocumentos()

        ' Bound 1 gives two slots, indices 0 and 1, because a VB array declaration names the upper
        ' index.
        Dim Parametros(1) As ObsaRen.Functions.Param

        Parametros(0).Campo = "CodFunCnr"
        Parametros(0).Tipo = DbType.String
        Parametros(0).Valor = Me.CodUtilizador.Text

        Parametros(1).Campo = "NomDocMto"
        Parametros(1).Tipo = DbType.String

        ' The same array is reused for every row and only the document name changes. Insert
        ' results are not checked, so a failed row does not stop the remaining ones.
        For Each row As ListViewItem In Me.LVDocumentos.Items
            Parametros(1).Valor = row.Text
            Funções.BDInserir("LinksFuncionario", Parametros)
        Next

    End Sub

    ''' <summary>
    ''' Updates the existing employee row and returns True only when validation and the update both
    ''' succeed. When validation fails, nothing is written and LogFuncDestino is left as it was.
    ''' </summary>
    Public Function GravarFuncionario() As Boolean

        ' Bound 30 gives 31 slots, one per column written below. Adding a column means raising
        ' this bound, or the new index throws.
        Dim Parametros(30) As ObsaRen.Functions.Param

        If ValidarDados() Then

            Parametros(0).Campo = "CodFunCnr"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = Me.CodUtilizador.Text
            LogFuncDestino.CodFunCnr = Me.CodUtilizador.Text

            Parametros(1).Campo = "NomFunCnr"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = Me.NomeUtilizador.Text
            LogFuncDestino.NomFunCnr = Me.NomeUtilizador.Text

            Parametros(2).Campo = "MoradaFcn"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = Me.Morada.Text
            LogFuncDestino.MoradaFcn = Me.Morada.Text

            Parametros(3).Campo = "CodPstFcn"
            Parametros(3).Tipo = DbType.String
            Parametros(3).Valor = Me.CodPostal.Text
            LogFuncDestino.CodPstFcn = Me.CodPostal.Text

            Parametros(4).Campo = "LclFunCnr"
            Parametros(4).Tipo = DbType.String
            Parametros(4).Valor = Me.Localidade.Text
            LogFuncDestino.LclFunCnr = Me.Localidade.Text

            Parametros(5).Campo = "PasFunCnr"
            Parametros(5).Tipo = DbType.String
            Parametros(5).Valor = Me.Pais.Text
            LogFuncDestino.PasFunCnr = Me.Pais.Text

            Parametros(6).Campo = "DatNascim"
            Parametros(6).Tipo = DbType.DateTime
            Parametros(6).Valor = Me.DataNascimento.DateValue
            ' The column receives DateValue as is, but the audit copy needs a real Date, so any
            ' value IsDate rejects is logged as DateTime.MinValue.
            LogFuncDestino.DatNascim = If(IsDate(Me.DataNascimento.DateValue), CDate(Me.DataNascimento.DateValue), DateTime.MinValue)

            Parametros(7).Campo = "BidFunCnr"
            Parametros(7).Tipo = DbType.String
            Parametros(7).Valor = Me.BI.Text
            LogFuncDestino.BidFunCnr = Me.BI.Text

            Parametros(8).Campo = "CtrFunCnr"
            Parametros(8).Tipo = DbType.String
            Parametros(8).Valor = Me.Contribuinte.Text
            LogFuncDestino.CtrFunCnr = Me.Contribuinte.Text

            Parametros(9).Campo = "NisFunCnr"
            Parametros(9).Tipo = DbType.String
            Parametros(9).Valor = Me.SegSocial.Text
            LogFuncDestino.NisFunCnr = Me.SegSocial.Text

            Parametros(10).Campo = "CcdFunCnr"
            Parametros(10).Tipo = DbType.String
            Parametros(10).Valor = Me.CartaConducao.Text
            LogFuncDestino.CcdFunCnr = Me.CartaConducao.Text

            Parametros(11).Campo = "FotFunCnr"
            Parametros(11).Tipo = DbType.String
            Parametros(11).Valor = Me.Imagem.ImageLocation
            LogFuncDestino.FotFunCnr = Me.Imagem.ImageLocation

            Parametros(12).Campo = "CodEspCld"
            Parametros(12).Tipo = DbType.String
            ' The Tag of CodEspecialidade, not its text, is what gets stored; the same applies to
            ' CodRubrica and CodHorTrab below.
            Parametros(12).Valor = Me.CodEspecialidade.Tag
            LogFuncDestino.CodEspCld = Me.CodEspecialidade.Tag

            Parametros(13).Campo = "DatAdmiss"
            Parametros(13).Tipo = DbType.DateTime
            Parametros(13).Valor = Me.DataAdmissao.DateValue
            LogFuncDestino.DatAdmiss = If(IsDate(Me.DataAdmissao.DateValue), CDate(Me.DataAdmissao.DateValue), DateTime.MinValue)

            Parametros(14).Campo = "FlgManute"
            Parametros(14).Tipo = DbType.Boolean
            Parametros(14).Valor = CBFuncManut.Checked
            LogFuncDestino.FlgManute = CBFuncManut.Checked

            Parametros(15).Campo = "CodGastos"
            Parametros(15).Tipo = DbType.String
            Parametros(15).Valor = Me.CodIntDocCusto
            LogFuncDestino.CodGastos = Me.CodIntDocCusto

            Parametros(16).Campo = "CodConta_"
            Parametros(16).Tipo = DbType.String
            Parametros(16).Valor = Me.CodRubrica.Tag
            LogFuncDestino.CodConta_ = Me.CodRubrica.Tag

            Parametros(17).Campo = "CstEspCld"
            Parametros(17).Tipo = DbType.Double
            Parametros(17).Valor = Me.CustoHH.Text
            ' The column gets the raw text of CustoHH, while the audit copy is converted with CDbl
            ' and falls back to 0.0 for text that is not numeric, such as "abc".
            LogFuncDestino.CstEspCld = If(IsNumeric(Me.CustoHH.Text), CDbl(Me.CustoHH.Text), 0.0)

            Parametros(18).Campo = "HorEntFun"
            Parametros(18).Tipo = DbType.String
            ' The time text is appended to today's date so that CDate can parse it, and only the
            ' hour is kept: HoraInicio "08:30" gives 8 here and 30 on the next field. None of the
            ' eight time fields is copied into LogFuncDestino.
            Parametros(18).Valor = CDate(Now.Date & " " & Me.HoraInicio.Text).Hour

            Parametros(19).Campo = "MinEntFun"
            Parametros(19).Tipo = DbType.String
            Parametros(19).Valor = CDate(Now.Date & " " & Me.HoraInicio.Text).Minute

            Parametros(20).Campo = "HorFimFun"
            Parametros(20).Tipo = DbType.String
            Parametros(20).Valor = CDate(Now.Date & " " & Me.HoraFim.Text).Hour

            Parametros(21).Campo = "MinFimFun"
            Parametros(21).Tipo = DbType.String
            Parametros(21).Valor = CDate(Now.Date & " " & Me.HoraFim.Text).Minute


            Parametros(22).Campo = "HorEntAlm"
            Parametros(22).Tipo = DbType.String
            ' An empty lunch start stores an empty string instead of an hour, so the lunch times
            ' are optional. The work start and end times have no such check and must parse, or
            ' CDate throws.
            Parametros(22).Valor = If(Me.HoraInicioAlmoco.Text = String.Empty, "", CDate(Now.Date & " " & Me.HoraInicioAlmoco.Text).Hour)

            Parametros(23).Campo = "MinEntAlm"
            Parametros(23).Tipo = DbType.String
            Parametros(23).Valor = If(Me.HoraInicioAlmoco.Text = String.Empty, "", CDate(Now.Date & " " & Me.HoraInicioAlmoco.Text).Minute)

            Parametros(24).Campo = "HorFimAlm"
            Parametros(24).Tipo = DbType.String
            Parametros(24).Valor = If(Me.HoraFimAlmoco.Text = String.Empty, "", CDate(Now.Date & " " & Me.HoraFimAlmoco.Text).Hour)

            Parametros(25).Campo = "MinFimAlm"
            Parametros(25).Tipo = DbType.String
            Parametros(25).Valor = If(Me.HoraFimAlmoco.Text = String.Empty, "", CDate(Now.Date & " " & Me.HoraFimAlmoco.Text).Minute)

            Parametros(26).Campo = "CodHorTrb"
            Parametros(26).Tipo = DbType.String
            Parametros(26).Valor = CodHorTrab.Tag
            LogFuncDestino.CodHorTrb = CodHorTrab.Tag

            Parametros(27).Campo = "FlgRegHH_"
            Parametros(27).Tipo = DbType.Boolean
            Parametros(27).Valor = CBRegistosHH.Checked
            LogFuncDestino.FlgRegHH_ = CBRegistosHH.Checked

            Parametros(28).Campo = "TelFunCnr"
            Parametros(28).Tipo = DbType.String
            Parametros(28).Valor = Me.Telefone.Text
            LogFuncDestino.TelFunCnr = Me.Telefone.Text

            Parametros(29).Campo = "TlmFunCnr"
            Parametros(29).Tipo = DbType.String
            Parametros(29).Valor = Me.Telemovel.Text
            LogFuncDestino.TlmFunCnr = Me.Telemovel.Text

            Parametros(30).Campo = "Email_Fun"
            Parametros(30).Tipo = DbType.String
            Parametros(30).Valor = Me.Email.Text
            LogFuncDestino.Email_Fun = Me.Email.Text

            ' The WHERE key is CodUtilizador.Text passed through FixString, and
            ' Principal.Utilizador is handed to the update. Every later step runs only when the
            ' update reports success.
            If Funções.BDActualizar("Funcionario", Parametros, "CodFunCnr = '" & Funções.FixString(Me.CodUtilizador.Text) & "'", Principal.Utilizador) Then

                ' The comparison with LogFuncOrigem runs only when change auditing is switched on
                ' in RegAlteracoes.
                If RegAlteracoes.RegAlteracoes Then
                    ' regista as alterações efectuadas ao funcionario
                    LogAudit.CompararFuncionarios(LogFuncOrigem, LogFuncDestino)
                End If

                ' Links are replaced as a whole: all rows for this code are deleted, then the list
                ' is inserted again. If the delete fails, the old links stay and no new ones are
                ' written.
                If Funções.BDDelete("DELETE FROM LinksFuncionario WHERE CodFunCnr = '" & Funções.FixString(Me.CodUtilizador.Text) & "'") Then
                    GravarDocumentos()
                End If

                ' Notes are written only when RegAlterado is set; otherwise the stored notes are
                ' left untouched.
                If RegAlterado Then

                    GravarNotas()

                End If

                ' Reg is the index of this employee's row in the selection list. Only the code,
                ' trimmed name and specialty columns are refreshed, and the row is selected and
                ' scrolled into view.
                With Principal.SelPessoal.LVParam.Items(Reg)

                    .Text = Me.CodUtilizador.Text
                    .SubItems(1).Text = Me.NomeUtilizador.Text.Trim
                    .SubItems(2).Text = RegEspecialidade.Texto
                    .Selected = True
                    .Focused = True
                    .EnsureVisible()

                End With

                GravarFuncionario = True

            Else

                GravarFuncionario = False

            End If

        Else

            GravarFuncionario = False

        End If

    End Function

    ''' <summary>
    ''' Grava as notas e ficheiros do funcionário
    ''' </summary>
    Public Sub GravarNotas()
        ' as notas são para apagar!
        Dim UltimoCodIntNotaApagar As New List(Of Integer)

        ' These are all the note keys stored for the employee. Each one is deleted at the end
        ' unless a matching note is kept below.
        Dim strSQL = "SELECT UltNotFun " _
            & "FROM NotasFunc WHERE CodFunCnr = '" & Funções.FixString(FuncionarioActual.CodFuncionario) & "'"

        ' The stored keys are read before any insert below, so keys created for new notes never
        ' enter the delete list.
        Using bdDados_tmp As DataSet = Funções.BDSelect(strSQL)
            ' Any error while reading rows is swallowed. The list then keeps only the keys read so
            ' far, and fewer notes are deleted at the end.
            Try
                If bdDados_tmp.Tables.Count <> 0 Then
                    For Each dRow As DataRow In bdDados_tmp.Tables(0).Rows
                        ' le todas as notas do funcionário
                        If Not dRow.IsNull("UltNotFun") Then
                            ' Rows with a null key are skipped and so can never be deleted here.
                            UltimoCodIntNotaApagar.Add(CInt(dRow("UltNotFun")))
                        End If
                    Next
                End If

            Catch e As Exception
                ' nada a fazer
            End Try
            ' The dataset is emptied before Using disposes it.
            bdDados_tmp.Clear()
        End Using

        ' The sign of CodIntNota picks the action. A negative value is a new note, inserted with a
        ' fresh key. A positive value is a stored row to update. A note with zero is neither
        ' inserted nor updated.
        For Each Nota As ObsaRen.Nota In Notas
            If Nota.CodIntNota < 0 Then
                ' é uma nota nova
                Dim UltNotFun = Funções.CalcularCódigoNotasFuncionario()

                ' A fresh key is fetched from CalcularCódigoNotasFuncionario right before each
                ' insert, so two new notes make two separate calls.
                Dim Parametros(5) As Param

                Parametros(0).Campo = "UltNotFun"
                Parametros(0).Tipo = DbType.Double
                Parametros(0).Valor = UltNotFun

                Parametros(1).Campo = "DatNotFun"
                Parametros(1).Tipo = DbType.DateTime
                Parametros(1).Valor = Nota.DataNota

                Parametros(2).Campo = "CodFunNot"
                Parametros(2).Tipo = DbType.String
                ' CodFunNot takes the note's own CodFuncionario, which is a separate column from
                ' the owning employee stored in CodFunCnr.
                Parametros(2).Valor = Nota.CodFuncionario

                Parametros(3).Campo = "CodFunCnr"
                Parametros(3).Tipo = DbType.String
                ' New notes are filed under FuncionarioActual.CodFuncionario, the same key used to load the
                ' existing notes.
                Parametros(3).Valor = FuncionarioActual.CodFuncionario

                Parametros(4).Campo = "TxtNotFun"
                Parametros(4).Tipo = DbType.String
                Parametros(4).Valor = Nota.TxtNota

                Parametros(5).Campo = "NomDocmto"
                Parametros(5).Tipo = DbType.String
                Parametros(5).Valor = Nota.Ficheiro

                ' The insert result is not checked, so a failed insert does not stop the loop.
                Funções.BDInserir("NotasFunc", Parametros)

            ElseIf Nota.CodIntNota > 0 Then
                ' é uma actualização
                Dim Parametros(1) As Param

                Parametros(0).Campo = "TxtNotFun"
                Parametros(0).Tipo = DbType.String
                Parametros(0).Valor = Nota.TxtNota

                Parametros(1).Campo = "NomDocmto"
                Parametros(1).Tipo = DbType.String
                Parametros(1).Valor = Nota.Ficheiro

                ' A kept note's key leaves the delete list whether or not its update succeeds. For
                ' example, with stored keys 5, 7 and 9, a kept note 7 and one new note, keys 5 and 9
                ' are deleted.
                If UltimoCodIntNotaApagar.IndexOf(Nota.CodIntNota) <> -1 Then
                    UltimoCodIntNotaApagar.RemoveAt(UltimoCodIntNotaApagar.IndexOf(Nota.CodIntNota))
                End If

                ' The row is matched by UltNotFun alone. Only its text and file name change; the
                ' stored date and CodFunNot stay as they were.
                Funções.BDActualizar("NotasFunc", Parametros, "UltNotFun = " & Nota.CodIntNota)
            End If

        Next

        ' Keys still in the list belong to stored notes that are no longer in Notas. With 5 and 9
        ' left, the loop adds no separator before the first key because the string is still empty,
        ' builds "5, 9" and sends a single DELETE with IN (5, 9). An empty list sends nothing,
        ' since IN () is not valid SQL.
        If UltimoCodIntNotaApagar.Count <> 0 Then
            ' apagar as notas todas às quais foi removida a referência
            Dim UltNotasFunc As String = ""
            For Each nota In UltimoCodIntNotaApagar
                UltNotasFunc &= If(UltNotasFunc = "", "", ", ") & nota
            Next
            Funções.BDDelete("DELETE FROM NotasFunc WHERE UltNotFun IN (" & UltNotasFunc & ")")
        End If


    End Sub

    ''' <summary>
    ''' Inserts a new employee row and returns True only when validation and the insert both
    ''' succeed. It writes the same 31 form fields as GravarFuncionario plus 11 fixed values, and it
    ''' fills no audit copy.
    ''' </summary>
    Public Function IncluirFuncionario() As Boolean

        ' Bound 41 gives 42 slots. Indices 0 to 30 mirror GravarFuncionario and 31 to 41 hold
        ' constants.
        Dim Parametros(41) As ObsaRen.Functions.Param

        If ValidarDados() Then

            Parametros(0).Campo = "CodFunCnr"
            Parametros(0).Tipo = DbType.String
            Parametros(0).Valor = Me.CodUtilizador.Text

            Parametros(1).Campo = "NomFunCnr"
            Parametros(1).Tipo = DbType.String
            Parametros(1).Valor = Me.NomeUtilizador.Text

            Parametros(2).Campo = "MoradaFcn"
            Parametros(2).Tipo = DbType.String
            Parametros(2).Valor = Me.Morada.Text

            Parametros(3).Campo = "CodPstFcn"
            Parametros(3).Tipo = DbType.String
            Parametros(3).Valor = Me.CodPostal.Text

            Parametros(4).Campo = "LclFunCnr"
            Parametros(4).Tipo = DbType.String
            Parametros(4).Valor = Me.Localidade.Text

            Parametros(5).Campo = "PasFunCnr"
            Parametros(5).Tipo = DbType.String
            Parametros(5).Valor = Me.Pais.Text

            Parametros(6).Campo = "DatNascim"
            Parametros(6).Tipo = DbType.DateTime
            Parametros(6).Valor = Me.DataNascimento.DateValue

            Parametros(7).Campo = "BidFunCnr"
            Parametros(7).Tipo = DbType.String
            Parametros(7).Valor = Me.BI.Text

            Parametros(8).Campo = "CtrFunCnr"
            Parametros(8).Tipo = DbType.String
            Parametros(8).Valor = Me.Contribuinte.Text

            Parametros(9).Campo = "NisFunCnr"
            Parametros(9).Tipo = DbType.String
            Parametros(9).Valor = Me.SegSocial.Text

            Parametros(10).Campo = "CcdFunCnr"
            Parametros(10).Tipo = DbType.String
            Parametros(10).Valor = Me.CartaConducao.Text

            Parametros(11).Campo = "FotFunCnr"
            Parametros(11).Tipo = DbType.String
            Parametros(11).Valor = Me.Imagem.ImageLocation

            Parametros(12).Campo = "CodEspCld"
            Parametros(12).Tipo = DbType.String
            Parametros(12).Valor = Me.CodEspecialidade.Tag

            Parametros(13).Campo = "DatAdmiss"
            Parametros(13).Tipo = DbType.DateTime
            Parametros(13).Valor = Me.DataAdmissao.DateValue

            Parametros(14).Campo = "FlgManute"
            Parametros(14).Tipo = DbType.Boolean
            Parametros(14).Valor = Me.CBFuncManut.Checked

            Parametros(15).Campo = "CodGastos"
            Parametros(15).Tipo = DbType.String
            Parametros(15).Valor = Me.CodIntDocCusto

            Parametros(16).Campo = "CodConta_"
            Parametros(16).Tipo = DbType.String
            Parametros(16).Valor = Me.CodRubrica.Tag

            Parametros(17).Campo = "CstEspCld"
            Parametros(17).Tipo = DbType.Double
            Parametros(17).Valor = Me.CustoHH.Text

            Parametros(18).Campo = "HorEntFun"
            Parametros(18).Tipo = DbType.String
            Parametros(18).Valor = CDate(Now.Date & " " & Me.HoraInicio.Text).Hour

            Parametros(19).Campo = "MinEntFun"
            Parametros(19).Tipo = DbType.String
            Parametros(19).Valor = CDate(Now.Date & " " & Me.HoraInicio.Text).Minute

            Parametros(20).Campo = "HorFimFun"
            Parametros(20).Tipo = DbType.String
            Parametros(20).Valor = CDate(Now.Date & " " & Me.HoraFim.Text).Hour

            Parametros(21).Campo = "MinFimFun"
            Parametros(21).Tipo = DbType.String
            Parametros(21).Valor = CDate(Now.Date & " " & Me.HoraFim.Text).Minute


            Parametros(22).Campo = "HorEntAlm"
            Parametros(22).Tipo = DbType.String
            Parametros(22).Valor = If(Me.HoraInicioAlmoco.Text = String.Empty, "", CDate(Now.Date & " " & Me.HoraInicioAlmoco.Text).Hour)

            Parametros(23).Campo = "MinEntAlm"
            Parametros(23).Tipo = DbType.String
            Parametros(23).Valor = If(Me.HoraInicioAlmoco.Text = String.Empty, "", CDate(Now.Date & " " & Me.HoraInicioAlmoco.Text).Minute)

            Parametros(24).Campo = "HorFimAlm"
            Parametros(24).Tipo = DbType.String
            Parametros(24).Valor = If(Me.HoraFimAlmoco.Text = String.Empty, "", CDate(Now.Date & " " & Me.HoraFimAlmoco.Text).Hour)

            Parametros(25).Campo = "MinFimAlm"
            Parametros(25).Tipo = DbType.String
            Parametros(25).Valor = If(Me.HoraFimAlmoco.Text = String.Empty, "", CDate(Now.Date & " " & Me.HoraFimAlmoco.Text).Minute)

            Parametros(26).Campo = "CodHorTrb"
            Parametros(26).Tipo = DbType.String
            Parametros(26).Valor = CodHorTrab.Tag

            Parametros(27).Campo = "FlgRegHH_"
            Parametros(27).Tipo = DbType.Boolean
            Parametros(27).Valor = CBRegistosHH.Checked

            Parametros(28).Campo = "TelFunCnr"
            Parametros(28).Tipo = DbType.String
            Parametros(28).Valor = Me.Telefone.Text

            Parametros(29).Campo = "TlmFunCnr"
            Parametros(29).Tipo = DbType.String
            Parametros(29).Valor = Me.Telemovel.Text

            Parametros(30).Campo = "Email_Fun"
            Parametros(30).Tipo = DbType.String
            Parametros(30).Valor = Me.Email.Text

            ' These columns are not taken from the form; every new employee receives the same
            ' constant values from here to index 41.
            Parametros(31).Campo = "Op1SnhUsr"
            Parametros(31).Tipo = DbType.Boolean
            Parametros(31).Valor = True

            Parametros(32).Campo = "Op2SnhUsr"
            Parametros(32).Tipo = DbType.Boolean
            Parametros(32).Valor = False

            Parametros(33).Campo = "Op3SnhUsr"
            Parametros(33).Tipo = DbType.Boolean
            Parametros(33).Valor = True

            Parametros(34).Campo = "Op4SnhUsr"
            Parametros(34).Tipo = DbType.Boolean
            Parametros(34).Valor = False

            Parametros(35).Campo = "PrfFunCnr"
            Parametros(35).Tipo = DbType.Double
            Parametros(35).Valor = 4

            Parametros(36).Campo = "FlgTipEnt"
            Parametros(36).Tipo = DbType.String
            Parametros(36).Valor = "A"

            Parametros(37).Campo = "CodCenCst"
            Parametros(37).Tipo = DbType.String
            Parametros(37).Valor = ""

            Parametros(38).Campo = "CodCliNte"
            Parametros(38).Tipo = DbType.String
            Parametros(38).Valor = ""

            Parametros(39).Campo = "NroEntAss"
            Parametros(39).Tipo = DbType.Double
            Parametros(39).Valor = 0

            Parametros(40).Campo = "NroSisAss"
            Parametros(40).Tipo = DbType.Double
            Parametros(40).Valor = 0

            Parametros(41).Campo = "FlgEntUpd"
            Parametros(41).Tipo = DbType.Boolean
            Parametros(41).Valor = True

            ' Documents are saved straight away with no prior delete, unlike in GravarFuncionario,
            ' and notes follow only when RegAlterado is set.
            If Funções.BDInserir("Funcionario", Parametros, Principal.Utilizador) Then

                GravarDocumentos()

                If RegAlterado Then

                    GravarNotas()

                End If

                ' The list shows the trimmed code and name, while the row inserted above stores
                ' CodUtilizador.Text as typed.
                Dim Row As New ListViewItem With {.Text = Me.CodUtilizador.Text.Trim}

                Row.SubItems.Add(Me.NomeUtilizador.Text.Trim)
                Row.SubItems.Add(RegEspecialidade.Texto)
                Row.SubItems.Add("")
                Row.ForeColor = SystemColors.ControlText
                Row.ImageIndex = 0
                ' Items.Add returns the item it added. That item is kept so it can be selected,
                ' and the Nothing check guards the selection.
                Row = Principal.SelPessoal.LVParam.Items.Add(Row)

                If Not Row Is Nothing Then

                    Row.Selected = True
                    Row.Focused = True
                    Row.EnsureVisible()

                End If

                ' The print condition is extended only when it already holds one: an OR clause for
                ' the new code is appended so that the new employee is included. The readable
                ' filter gains a line with the F0492 string and the code. An empty condition stays
                ' empty.
                If Principal.SelPessoal.CondImprimir <> "" Then
                    Principal.SelPessoal.CondImprimir &= " OR {Funcionario.CodFunCnr} = '" & Funções.FixString(Me.CodUtilizador.Text.Trim) & "' "
                    Principal.SelPessoal.FiltroFuncionário &= Environment.NewLine & Funções.LoadString("F0492") & " " & Me.CodUtilizador.Text.Trim
                End If

                IncluirFuncionario = True

            Else

                IncluirFuncionario = False

            End If

        Else

            IncluirFuncionario = False

        End If

    End Function
#End Region

End Class
