' Rebuilds the shared LVParam list view for whichever lookup table the form's Tag names, then
' hands off to a loader method that fills the rows. For the chosen table it clears the list, adds
' localized column headers through Funções.LoadString, and in most branches resets the column-sort
' settings held in CSParam and records in OrdImprimir the table, field and direction the Crystal
' report sorts on. Some branches also write CondImprimir, a Crystal selection formula, or
' form-level filter captions. The plan-library branch builds a SQL WHERE clause whose boolean
' literal depends on Propriedades.MotorBD. All of these fields stay set after the call returns.
#Region "Imports"
Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports CrystalDecisions.CrystalReports.Engine
Imports System.Math
Imports CrystalDecisions.Shared
Imports Microsoft.VisualBasic
#End Region

Partial Public Class Param2
    Inherits System.Windows.Forms.Form

#Region "Carregar ListView"

#Region "CarregarListView"
    ''' <summary>
    ''' Each table has its own If block rather than an ElseIf chain, so every test runs, but Tag can
    ''' equal only one of these strings at a time, so at most one branch does any work. A Tag
    ''' matching none of them leaves LVParam, its columns and all shared fields exactly as they
    ''' were. Inside a branch the order is always: clear, define columns, set sort and print state,
    ''' then call the loader.
    ''' </summary>
    Public Sub CarregarListView()

        ' Only the BiblioPlanManut branch fills this. If MotorBD there is neither "JET" nor "SQL",
        ' it stays String.Empty and is passed on unchanged.
        Dim Condição As String = String.Empty

        ' This branch and a few others also assign SmallImageList and SnapToGrid alignment. Clear
        ' does not reset these, so they carry over into later loads of other tables.
        If Me.Tag = "Armazens" Then
            With LVParam
                ' ListView.Clear removes both the items and the column headers, so each branch
                ' starts from an empty header set. View, CheckBoxes, MultiSelect, SmallImageList
                ' and Alignment survive it.
                .Clear()
                .View = View.Details
                .SmallImageList = ImageList
                .Alignment = ListViewAlignment.SnapToGrid
                .Columns.Add(Funções.LoadString("F0181"), 145, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 345, HorizontalAlignment.Left) 'Designação
                ' Sort on the first column (index 0), ascending, with neither date nor numeric
                ' handling. These values are reset here because a previous table may have left a
                ' higher column index, such as 4 from Pedidos, which would point past the two
                ' columns this table has.
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                ' With no sorter attached, the ListView does not re-sort as rows are inserted, so
                ' rows appear in the order the loader adds them.
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "Armazem"
                ' OrdImprimir names the table and field for the report's sort, and
                ' SortDirection.AscendingOrder is the Crystal enum from CrystalDecisions.Shared,
                ' not a WinForms type.
                OrdImprimir.Campo = "CodArmaze"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                ' The loader is called only after the columns exist, so the subitems it adds have
                ' headers to display under in Details view.
                CarregarArmazens()
            End With
        End If

        If Me.Tag = "BiblioPlanManut" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 250, HorizontalAlignment.Left) 'Designação
                .Columns.Add(Funções.LoadString("F0551"), 250, HorizontalAlignment.Left) 'Tipo Rep
                .Columns.Add(Funções.LoadString("F2508"), 250, HorizontalAlignment.Left) 'Tipo Máquina
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing
                ' Only this branch sets FiltroPlanoManut, and it sets it to a localized text
                ' rather than to a query fragment.
                FiltroPlanoManut = Funções.LoadString("F2520")

                'Ordenar
                OrdImprimir.Tabela = "Biblioteca"
                OrdImprimir.Campo = "CodPlnMan"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                ' The type rule depends on TipoObjecto. When TipoObjecto is empty, TipoObjectoFlg
                ' True keeps only rows with no type (NULL or ''), and False applies no type
                ' restriction. When TipoObjecto is set, rows of that type and untyped rows are
                ' both kept. In every case a NULL FlgActivo counts as active.
                If String.IsNullOrEmpty(TipoObjecto) Then
                    ' Jet compares the flag with the literal True, and SQL Server compares its bit
                    ' column with 1. For example, with TipoObjectoFlg False on JET the result is
                    ' "WHERE (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = True) ".
                    If Propriedades.MotorBD = "JET" Then
                        Condição = "WHERE " & If(TipoObjectoFlg, "(Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND ", "") & "(Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = True) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condição = "WHERE " & If(TipoObjectoFlg, "(Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND ", "") & "(Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = 1) "
                    End If
                    ' This is the same rule in Crystal formula syntax, using {Table.Field}
                    ' references and IsNull(). It is evaluated by the report rather than the
                    ' database, so it always uses True whatever MotorBD is.
                    CondImprimir = If(TipoObjectoFlg, "(IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '') AND ", "") & "(IsNull({Biblioteca.FlgActivo}) OR {Biblioteca.FlgActivo} = True) "
                Else
                    ' The object type is passed through Funções.FixString before being embedded in
                    ' the quoted literal. For example, with TipoObjecto "X1" on SQL the clause
                    ' begins "WHERE (Biblioteca.CodTipObj = 'X1' OR Biblioteca.CodTipObj IS NULL
                    ' OR Biblioteca.CodTipObj = '')".
                    If Propriedades.MotorBD = "JET" Then
                        Condição = "WHERE (Biblioteca.CodTipObj = '" & Funções.FixString(TipoObjecto) & "' OR Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = True) "
                    ElseIf Propriedades.MotorBD = "SQL" Then
                        Condição = "WHERE (Biblioteca.CodTipObj = '" & Funções.FixString(TipoObjecto) & "' OR Biblioteca.CodTipObj IS NULL OR Biblioteca.CodTipObj = '') AND (Biblioteca.FlgActivo IS NULL OR Biblioteca.FlgActivo = 1) "
                    End If
                    ' The print formula keeps the same three-way type match as the SQL above, with
                    ' the type literal built by the same FixString call, so the printed list and
                    ' the on-screen list select the same rows.
                    CondImprimir = "(IsNull({Biblioteca.CodTipObj}) OR {Biblioteca.CodTipObj} = '' OR (Not IsNull({Biblioteca.CodTipObj}) AND {Biblioteca.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "')) AND (IsNull({Biblioteca.FlgActivo}) OR {Biblioteca.FlgActivo} = True) "
                End If

                ' The condition is the only argument the loader gets. When MotorBD matched neither
                ' engine, the loader receives an empty string while CondImprimir still carries the
                ' print filter.
                CarregarPlanosManutencao(Condição)
            End With
        End If

        ' Causas and Sintomas share one scheme: when not in parametrization mode, the list can be
        ' narrowed to the current object type, falling back to the full list when that type has
        ' none.
        If Me.Tag = "Causas" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 145, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 345, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "Causas"
                OrdImprimir.Campo = "CodCausa_"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                ' In parametrization mode every cause is loaded, and neither the toggle controls
                ' nor CondImprimir are touched.
                If Parametrização = True Then
                    CarregarCausas("")
                Else
                    TipObjecto.Text = If(TipoObjecto <> "", TipObjectoObjecto.Text, TipObjectoTodos.Text)
                    TipObjectoObjecto.Checked = If(TipoObjecto <> "", True, False)
                    TipObjectoObjectoMenuItem.Checked = If(TipoObjecto <> "", True, False)
                    TipObjectoTodos.Checked = If(TipoObjecto = "", True, False)
                    TipObjectoTodosMenuItem.Checked = If(TipoObjecto = "", True, False)
                    ' With a type set, the causes linked to that type are loaded first. The print
                    ' filter is then narrowed to the same type through the TipObjetoCausas link
                    ' table.
                    If TipoObjecto <> "" Then
                        CarregarCausasTipoObjecto("")
                        ' This replaces the current CondImprimir, so a filter left by an earlier
                        ' load does not stay in front of this condition.
                        CondImprimir = "{TipObjetoCausas.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "' "
                        If LVParam.Items.Count = 0 Then
                            TipObjecto.Text = TipObjectoTodos.Text
                            TipObjectoObjecto.Checked = False : TipObjectoObjectoMenuItem.Checked = False
                            TipObjectoTodos.Checked = True : TipObjectoTodosMenuItem.Checked = True
                            ' Setting CondImprimir to "" drops the whole print filter.
                            CarregarCausas("") : CondImprimir = ""
                        End If
                    Else
                        ' With no type set, all causes are loaded and CondImprimir keeps whatever
                        ' value it already had.
                        CarregarCausas("")
                    End If
                End If
            End With
        End If

        ' The report sorts on UltCarCen of FTCencusto, and the loader takes no filter argument.
        If Me.Tag = "CentrosCustoCaract" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 390, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "FTCencusto"
                OrdImprimir.Campo = "UltCarCen"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarCaracteristicas()
            End With
        End If

        ' Like most plain two-column tables, this branch does not write CondImprimir, so any print
        ' filter left by an earlier table is kept.
        If Me.Tag = "CondPagamento" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 390, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "CondPag"
                OrdImprimir.Campo = "CodCndPag"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarCondPagamento()
            End With
        End If

        ' This branch sets no OrdImprimir values, so the report sort fields keep whatever an
        ' earlier table set.
        If Me.Tag = "Contratos" Then
            With LVParam
                .Clear()
                .View = View.Details
                .SmallImageList = ImageList
                .Alignment = ListViewAlignment.SnapToGrid
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 275, HorizontalAlignment.Left) 'Designação
                .Columns.Add(Funções.LoadString("F0105"), 275, HorizontalAlignment.Left) 'Entidade
                .Columns.Add(Funções.LoadString("F0124"), 140, HorizontalAlignment.Left) 'DtValidade
                ' SortColumn 3 is the zero-based index of DtValidade, the fourth column added and
                ' the only one holding dates, which is why Data is True here.
                CSParam.Data = True : CSParam.Numeric = False : CSParam.SortColumn = 3 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                ' The empty string is the loader's filter argument, so no extra restriction is
                ' passed on this initial load.
                CarregarContratos("")
            End With
        End If

        ' The Tag text includes the accented "í", and the comparison is on the exact string.
        If Me.Tag = "Famílias" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 145, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 345, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "Familia"
                OrdImprimir.Campo = "CodFmlObj"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarFamílias()
            End With
        End If

        ' This is a plain two-column table; the report sorts on CodHorTrb of HorarioTrab.
        If Me.Tag = "HorTrab" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 145, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 345, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "HorarioTrab"
                OrdImprimir.Campo = "CodHorTrb"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarHorariosTrabalho()
            End With
        End If


        ' Apart from the Causas and Sintomas fallbacks, this is one of four branches (with
        ' Pessoal, TiposObjectos and Utilizadores) that blank CondImprimir.
        If Me.Tag = "LocaisEntrega" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 390, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                ' The print filter is cleared before the loader runs, so a type filter left by a
                ' Causas or Sintomas load does not restrict this report.
                CondImprimir = ""
                'Ordenar
                OrdImprimir.Tabela = "LocaisEnt"
                OrdImprimir.Campo = "CodLclEnt"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarLocaisEntrega("")
            End With
        End If

        ' The first header uses F3368 rather than the usual code string. Qtd and Fecho are
        ' right-aligned for their values, and no OrdImprimir values are set.
        If Me.Tag = "Lotes" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F3368"), 130, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0254"), 100, HorizontalAlignment.Left) 'Artigo
                .Columns.Add(Funções.LoadString("F1951"), 100, HorizontalAlignment.Right) 'Qtd
                .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left) 'Und
                .Columns.Add(Funções.LoadString("F3208"), 100, HorizontalAlignment.Right) 'Fecho
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                CarregarLotes()
            End With
        End If

        ' Moedas sorts and prints by code, CodMoeda_.
        If Me.Tag = "Moedas" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 130, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 300, HorizontalAlignment.Left) 'Designação
                ' The value column is right-aligned, but CSParam.Numeric stays False, so the
                ' column-0 sort is textual.
                .Columns.Add(Funções.LoadString("F3435"), 130, HorizontalAlignment.Right) 'Valor
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "Moedas"
                OrdImprimir.Campo = "CodMoeda_"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarMoedas()
            End With
        End If

        ' This is a plain two-column table; the report sorts on CodRepro_ of Repro.
        If Me.Tag = "MotivosRepro" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 145, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 345, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "Repro"
                OrdImprimir.Campo = "CodRepro_"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarMotivosRepro()
            End With
        End If

        ' The list shows only a designation column, while the report sorts on MotTrbPnd.
        If Me.Tag = "TrabPendente" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0137"), 495, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "TrabPendente"
                OrdImprimir.Campo = "MotTrbPnd"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarTrabalhosPendentes()
            End With
        End If

        ' This branch resets no CSParam or OrdImprimir values, so both keep whatever an earlier
        ' load set. Only the item sorter is cleared.
        If Me.Tag = "NotasAdc" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F1663"), 490, HorizontalAlignment.Left)
                .ListViewItemSorter = Nothing

                CarregarNotasAdicionais()
            End With
        End If

        ' Like NotasAdc, it has a single column, and only ListViewItemSorter is reset.
        If Me.Tag = "Orgaos" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F1638"), 490, HorizontalAlignment.Left)
                .ListViewItemSorter = Nothing

                CarregarOrgaos()
            End With
        End If

        ' This is the only branch that neither sets CSParam nor clears ListViewItemSorter, so both
        ' keep what an earlier load left, along with OrdImprimir.
        If Me.Tag = "ParamAuto" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 300, HorizontalAlignment.Left) 'Designação
                .Columns.Add(Funções.LoadString("F0860"), 80, HorizontalAlignment.Left) 'Num Dec

                CarregarParamAutomaticos()
            End With
        End If

        ' It has the same three headers as ParamAuto, but this branch also resets sorting and sets
        ' the report order to CodPonto_.
        If Me.Tag = "ParamLeitura" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 300, HorizontalAlignment.Left) 'Designação
                .Columns.Add(Funções.LoadString("F0860"), 80, HorizontalAlignment.Left) 'Num Dec
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "ParamLeitura"
                OrdImprimir.Campo = "CodPonto_"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarParamLeitura("")
            End With
        End If

        ' Pedidos is the widest list, with seven columns, and the only one that turns on item
        ' checkboxes.
        If Me.Tag = "Pedidos" Then
            With LVParam
                .Clear()
                .View = View.Details
                ' Clear does not undo CheckBoxes, so checkboxes remain on LVParam after this load
                ' ends.
                .CheckBoxes = True
                .SmallImageList = ImageList
                .Alignment = ListViewAlignment.SnapToGrid
                .Columns.Add(Funções.LoadString("F0925"), 100, HorizontalAlignment.Left) 'Cód
                .Columns.Add(Funções.LoadString("F0122"), 120, HorizontalAlignment.Left) 'Número
                .Columns.Add(Funções.LoadString("F1663"), 200, HorizontalAlignment.Left) 'Descrição
                .Columns.Add(Funções.LoadString("F0105"), 120, HorizontalAlignment.Left) 'Entidade
                .Columns.Add(Funções.LoadString("F1664"), 120, HorizontalAlignment.Left) 'Requisitante
                .Columns.Add(Funções.LoadString("F0928"), 100, HorizontalAlignment.Left) 'Nome Sec
                .Columns.Add(Funções.LoadString("F0095"), 120, HorizontalAlignment.Left) 'Data
                ' Descending order is used here and in PedidosCompra only; every other branch that
                ' sets CSParam.Order uses Ascending.
                CSParam.Data = True : CSParam.Numeric = False : CSParam.SortColumn = 4 : CSParam.Order = SortOrder.Descending
                .ListViewItemSorter = Nothing

                ' This is the only loader called with a second argument, True, alongside the empty
                ' filter.
                CarregarPedidos("", True)
            End With
        End If

        ' This branch sets the same four CSParam fields as the others, only in a different order,
        ' and sets no OrdImprimir values.
        If Me.Tag = "PedidosCompra" Then
            With LVParam
                .Clear()
                .View = View.Details
                .SmallImageList = ImageList
                .Alignment = ListViewAlignment.SnapToGrid
                .Columns.Add(Funções.LoadString("F3182"), 80, HorizontalAlignment.Left) 'Cód
                .Columns.Add(Funções.LoadString("F0122"), 190, HorizontalAlignment.Left) 'Número
                .Columns.Add(Funções.LoadString("F1663"), 280, HorizontalAlignment.Left) 'Descrição
                .Columns.Add(Funções.LoadString("F3183"), 120, HorizontalAlignment.Left) 'Entidade
                .Columns.Add(Funções.LoadString("F0095"), 120, HorizontalAlignment.Left) 'Data Recepção
                ' SortColumn 3 with Data True and descending order, as set here.
                CSParam.SortColumn = 3 : CSParam.Data = True : CSParam.Numeric = False : CSParam.Order = SortOrder.Descending
                .ListViewItemSorter = Nothing

                CarregarPedidosCompra("")
            End With
        End If

        ' Pessoal and Utilizadores build identical columns, sort settings and report order and
        ' call the same loader.
        If Me.Tag = "Pessoal" Then
            With LVParam
                .Clear()
                .SmallImageList = ImageList
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Cód
                .Columns.Add(Funções.LoadString("F0298"), 250, HorizontalAlignment.Left) 'NomeAbrev
                .Columns.Add(Funções.LoadString("F0273"), 250, HorizontalAlignment.Left) 'Nome Completo
                .Columns.Add(Funções.LoadString("F0105"), 220, HorizontalAlignment.Left) 'Entidade
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 1 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                CondImprimir = ""
                ' FiltroFuncionário is the only value that differs from the Utilizadores branch
                ' (F0373 here, F0374 there).
                FiltroFuncionário = Funções.LoadString("F0373")
                'Ordenar
                OrdImprimir.Tabela = "Funcionario"
                OrdImprimir.Campo = "NomFunCnr"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                ' The empty string passes no filter to CarregarFuncionários.
                CarregarFuncionários("") 'Desdobra
            End With
        End If

        ' The "Obrigatório" columns are right-aligned, and the loader takes no arguments.
        If Me.Tag = "PontosLeituraObj" Then
            With LVParam
                .Clear()
                .SmallImageList = ImageList
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details
                .Columns.Add(Funções.LoadString("F1234"), 210, HorizontalAlignment.Left) 'Nome
                .Columns.Add(Funções.LoadString("F0166"), 50, HorizontalAlignment.Left) 'Und
                .Columns.Add(Funções.LoadString("F2406"), 110, HorizontalAlignment.Right) 'Obrigatório no início
                .Columns.Add(Funções.LoadString("F2407"), 110, HorizontalAlignment.Right) 'Obrigatório no fim
                ' MultiSelect, like CheckBoxes, is not reset by Clear, so it stays on for later
                ' tables.
                .MultiSelect = True
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                CarregarPontosLeitura()
            End With
        End If

        ' It has seven columns, four of them dates, and no OrdImprimir values are set.
        If Me.Tag = "Projectos" Then
            With LVParam
                .Clear()
                .View = View.Details
                .SmallImageList = ImageList
                .Alignment = ListViewAlignment.SnapToGrid
                .Columns.Add(Funções.LoadString("F3710"), 130, HorizontalAlignment.Left) 'Cod
                .Columns.Add(Funções.LoadString("F0137"), 210, HorizontalAlignment.Left) 'Designação
                .Columns.Add(Funções.LoadString("F3699"), 150, HorizontalAlignment.Left) 'Tipo proj
                .Columns.Add(Funções.LoadString("F0095"), 100, HorizontalAlignment.Left) 'dt Entrada
                .Columns.Add(Funções.LoadString("F3707"), 100, HorizontalAlignment.Left) 'dt Aprovação
                .Columns.Add(Funções.LoadString("F0123"), 100, HorizontalAlignment.Left) 'dt Conclusão
                .Columns.Add(Funções.LoadString("F0124"), 100, HorizontalAlignment.Left) 'dt Validade
                ' SortColumn 4 is the zero-based index of the approval-date column (Cod,
                ' Designação, Tipo proj, dt Entrada, dt Aprovação), and Data is True because it
                ' holds dates.
                CSParam.Data = True : CSParam.Numeric = False : CSParam.SortColumn = 4 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                CarregarProjectos("")
            End With
        End If

        ' The list shows only the designation, while the report sorts on CodSector.
        If Me.Tag = "Sectores" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0137"), 495, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "Sectores"
                OrdImprimir.Campo = "CodSector"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarSectores()
            End With
        End If

        ' It follows the same type-narrowing scheme as Causas, using the TipObjetoSintomas link
        ' table.
        If Me.Tag = "Sintomas" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 145, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 345, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "Sintomas"
                OrdImprimir.Campo = "CodSintom"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                ' In parametrization mode all symptoms load, and the toggles and CondImprimir are
                ' left untouched.
                If Parametrização Then
                    CarregarSintomas("")
                Else
                    TipObjecto.Text = If(TipoObjecto <> "", TipObjectoObjecto.Text, TipObjectoTodos.Text)
                    TipObjectoObjecto.Checked = If(TipoObjecto <> "", True, False)
                    TipObjectoObjectoMenuItem.Checked = If(TipoObjecto <> "", True, False)
                    TipObjectoTodos.Checked = If(TipoObjecto = "", True, False)
                    TipObjectoTodosMenuItem.Checked = If(TipoObjecto = "", True, False)
                    If TipoObjecto <> "" Then
                        CarregarSintomasTipoObjecto("")
                        ' This replaces CondImprimir, dropping its earlier content, exactly as
                        ' the Causas branch does.
                        CondImprimir = "{TipObjetoSintomas.CodTipObj} = '" & Funções.FixString(TipoObjecto) & "' "
                        If LVParam.Items.Count = 0 Then
                            TipObjecto.Text = TipObjectoTodos.Text
                            TipObjectoObjecto.Checked = False : TipObjectoObjectoMenuItem.Checked = False
                            TipObjectoTodos.Checked = True : TipObjectoTodosMenuItem.Checked = True
                            CarregarSintomas("") : CondImprimir = ""
                        End If
                    Else
                        ' With no type set, every symptom loads and CondImprimir keeps its
                        ' previous value.
                        CarregarSintomas("")
                    End If
                End If
            End With
        End If

        ' This is a plain two-column table; the report sorts on CodTipMov of TipMovimento.
        If Me.Tag = "TiposDocumentos" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 385, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "TipMovimento"
                OrdImprimir.Campo = "CodTipMov"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarTiposDocumentos()
            End With
        End If

        ' This is a plain two-column table; the report sorts on CodTipRqc of TiposReq.
        If Me.Tag = "TiposEncomenda" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 390, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "TiposReq"
                OrdImprimir.Campo = "CodTipRqc"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarTiposEncomendas()
            End With
        End If

        ' The Designação column is wider here (470) than in the other two-column tables.
        If Me.Tag = "TiposObjectos" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 470, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                ' The print filter is blanked before loading, so an earlier type filter cannot
                ' leak into this report.
                CondImprimir = ""
                'Ordenar
                OrdImprimir.Tabela = "TipObjeto"
                OrdImprimir.Campo = "CodTipObj"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarTiposObjectos("")
            End With
        End If

        ' The report sorts on CodTipClb of TiposOT.
        If Me.Tag = "TiposOT" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 145, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 345, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "TiposOT"
                OrdImprimir.Campo = "CodTipClb"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarTiposOT()
            End With
        End If

        ' This is a plain two-column table; the report sorts on CodTipPrd of TiposTrbPdr.
        If Me.Tag = "TiposPreparacao" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 390, HorizontalAlignment.Left) 'Designação
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "TiposTrbPdr"
                OrdImprimir.Campo = "CodTipPrd"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarTiposPreparacao()
            End With
        End If

        ' It has four text columns, and sorting and printing both go by code, CodTipPrj.
        If Me.Tag = "TiposProjecto" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 80, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 240, HorizontalAlignment.Left) 'Designação
                .Columns.Add(Funções.LoadString("F3699"), 140, HorizontalAlignment.Left) 'Documento
                .Columns.Add(Funções.LoadString("F0276"), 140, HorizontalAlignment.Left) 'Num Proc
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "TiposProj"
                OrdImprimir.Campo = "CodTipPrj"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarTiposProjecto()
            End With
        End If

        ' It has the same three headers as ParamAuto and ParamLeitura; the report sorts on
        ' CodUndRef of UnidadeRef.
        If Me.Tag = "UndRef" Then
            With LVParam
                .Clear()
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Código
                .Columns.Add(Funções.LoadString("F0137"), 300, HorizontalAlignment.Left) 'Designação
                .Columns.Add(Funções.LoadString("F0860"), 80, HorizontalAlignment.Left) 'Num Dec
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 0 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                'Ordenar
                OrdImprimir.Tabela = "UnidadeRef"
                OrdImprimir.Campo = "CodUndRef"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarUnidadesReferência()
            End With
        End If

        ' It mirrors Pessoal: SortColumn 1 is the second column, the report sorts by NomFunCnr,
        ' and CondImprimir is cleared.
        If Me.Tag = "Utilizadores" Then
            With LVParam
                .Clear()
                .SmallImageList = ImageList
                .Alignment = ListViewAlignment.SnapToGrid
                .View = View.Details
                .Columns.Add(Funções.LoadString("F0181"), 100, HorizontalAlignment.Left) 'Cód
                .Columns.Add(Funções.LoadString("F0298"), 250, HorizontalAlignment.Left) 'NomeAbrev
                .Columns.Add(Funções.LoadString("F0273"), 250, HorizontalAlignment.Left) 'Nome Completo
                .Columns.Add(Funções.LoadString("F0105"), 220, HorizontalAlignment.Left) 'Entidade
                CSParam.Data = False : CSParam.Numeric = False : CSParam.SortColumn = 1 : CSParam.Order = SortOrder.Ascending
                .ListViewItemSorter = Nothing

                CondImprimir = ""
                ' F0374 here versus F0373 in Pessoal is the one difference between the two
                ' employee branches.
                FiltroFuncionário = Funções.LoadString("F0374")
                'Ordenar
                OrdImprimir.Tabela = "Funcionario"
                OrdImprimir.Campo = "NomFunCnr"
                OrdImprimir.Ordem = SortDirection.AscendingOrder

                CarregarFuncionários("") 'Desdobra
            End With
        End If

    End Sub
#End Region

#End Region


End Class
