' Nested classes are plain records whose constructors set empty strings, False, -1 or a numeric
' default, and the Carregar routines fill such records from the database by their code. Each
' loader takes its record ByRef and tracks a Carregado flag. An empty code blanks the record and
' counts as loaded; otherwise one query reads the first matching row. A query error is shown in an
' Erro dialog, and a missing row or an error falls through to a blanking step that marks Texto (or
' TrabPendente) with "<-->". Every helper object is built with this instance's Produto, and Idioma
' picks the description column through DscParam.
Imports System.Windows.Forms

Partial Public Class Parametros

#Region " Classes "

  ''' <summary>
  ''' A record for display and selection; the constructor leaves no string Nothing, and VlrMoeda
  ''' starts at 0.
  ''' </summary>
  Public Class Armazem

#Region " Constructors "

    Public Sub New()

      CodArmazem = ""
      CodMoeda = ""
      DscArmazem = ""
      Texto = ""
      VlrMoeda = 0

    End Sub

#End Region

#Region " Properties "

    Public Property CodArmazem As String
    Public Property CodMoeda As String
    Public Property DscArmazem As String
    Public Property Texto As String
    Public Property VlrMoeda As Double

#End Region

  End Class

  Public Class Causa

#Region " Constructors "

    Public Sub New()

      CodCausa = ""
      DscCausa = ""
      Texto = ""

    End Sub

#End Region

#Region " Properties "

    Public Property CodCausa As String
    Public Property DscCausa As String
    Public Property Texto As String

#End Region

  End Class

  ''' <summary>
  ''' CodCenCustoPai holds a second cost-centre code next to CodCenCusto; like every string here it
  ''' starts empty, and Inactivo starts False.
  ''' </summary>
  Public Class CentroCusto

#Region " Constructors "

    Public Sub New()

      CodCenCusto = ""
      CodCenCustoPai = ""
      CodMoeda = ""
      DscCenCusto = ""
      Inactivo = False
      Texto = ""
      VlrMoeda = 0

    End Sub

#End Region

#Region " Properties "

    Public Property CodCenCusto As String
    Public Property CodCenCustoPai As String
    Public Property CodMoeda As String
    Public Property DscCenCusto As String
    Public Property Inactivo As Boolean
    Public Property Texto As String
    Public Property VlrMoeda As Double

#End Region

  End Class

  ''' <summary>
  ''' CodIntContrato starts at -1, the value the loaders in this class also use for an integer code
  ''' that holds nothing.
  ''' </summary>
  Public Class Contrato

#Region " Constructors "

    Public Sub New()

      CodIntContrato = -1
      CodContrato = ""
      NomContrato = ""
      Estado = False
      Texto = ""

    End Sub

#End Region

#Region " Properties "

    Public Property CodIntContrato As Integer
    Public Property CodContrato As String
    Public Property NomContrato As String
    Public Property Estado As Boolean
    Public Property Texto As String

#End Region

  End Class

  Public Class CentroCustoCaract

#Region " Constructors "

    Public Sub New()

      NumCaract = ""
      CodCaract = ""
      Texto = ""

    End Sub

#End Region

#Region " Properties "

    Public Property NumCaract As String
    Public Property CodCaract As String
    Public Property Texto As String

#End Region

  End Class

  Public Class CondPagamento

#Region " Constructors "

    Public Sub New()

      CodCondPagamento = ""
      DscCondPagamento = ""
      Texto = ""

    End Sub

#End Region

#Region " Properties "

    Public Property CodCondPagamento As String
    Public Property DscCondPagamento As String
    Public Property Texto As String

#End Region

  End Class

  ''' <summary>
  ''' VlrMoeda starts at 1 here, whereas Armazem and CentroCusto start it at 0.
  ''' </summary>
  Public Class Encomenda

#Region " Constructors "

    Public Sub New()

      CodIntEncomenda = -1
      CodEncomenda = ""
      CodFornecedor = ""
      CodMoeda = ""
      DscEncomenda = ""
      EncAnulada = False
      EstEncomenda = ""
      NomeFornecedor = ""
      Texto = ""
      VlrMoeda = 1

    End Sub

#End Region

#Region " Properties "

    Public Property CodIntEncomenda As Integer
    Public Property CodEncomenda As String
    Public Property CodFornecedor As String
    Public Property CodMoeda As String
    Public Property DscEncomenda As String
    Public Property EncAnulada As Boolean
    Public Property EstEncomenda As String
    Public Property NomeFornecedor As String
    Public Property Texto As String
    Public Property VlrMoeda As Double

#End Region

  End Class

  Public Class Familia

#Region " Constructors "

    Public Sub New()

      CodFamilia = ""
      DscFamilia = ""
      Texto = ""

    End Sub

#End Region

#Region " Properties "

    Public Property CodFamilia As String
    Public Property DscFamilia As String
    Public Property Texto As String

#End Region

  End Class

  ''' <summary>
  ''' DataInactiva starts at Date.MinValue because a Date can't be Nothing, and Activa starts False.
  ''' </summary>
  Public Class Ferramenta

#Region " Constructors "

    Public Sub New()

      Activa = False
      CodFerramenta = ""
      CodOperador = ""
      DataInactiva = Date.MinValue
      DscFerramenta = ""
      Texto = ""

    End Sub

#End Region

#Region " Properties "

    Public Property Activa As Boolean
    Public Property CodFerramenta As String
    Public Property CodOperador As String
    Public Property DataInactiva As Date
    Public Property DscFerramenta As String
    Public Property Texto As String

#End Region

  End Class

#End Region

#Region " Functions "

  ''' <summary>
  ''' Looks up the description of a preparation type by its code and writes it into the caller's
  ''' record together with a "code - description" Texto.
  ''' </summary>
  Public Sub CarregarTipoPreparacao(ByRef Reg As TipoPreparacao)

    Dim strSQL As String
    Dim Objects As New Functions With {.Produto = Produto}
    ' Idioma is read once and then used twice: to build the column list and to read the
    ' description back from the row.
    Dim Idioma As Integer = New Properties With {.Produto = Produto}.Idioma
    Dim Carregado As Boolean = False

    ' An empty code is a valid "no selection": the record is blanked with Texto "", which sets it
    ' apart from the "<-->" of a failed lookup.
    If String.IsNullOrEmpty(Reg.CodTipoPreparacao) Then
      Reg.CodTipoPreparacao = ""
      Reg.DscTipoPreparacao = ""
      Reg.Texto = ""
      Carregado = True
    End If

    If Not Carregado Then

      ' FixString is applied to the code before it is placed inside the quoted SQL literal.
      strSQL = "SELECT " & DscParam.DscTipPreparacao(Idioma) & " FROM TiposTrbPdr WHERE CodTipPrd = '" & Objects.FixString(Reg.CodTipoPreparacao) & "'"
      Using objDados As DataSet = Objects.BDSelect(strSQL)

        ' Only the first row is used; an empty result leaves Carregado False so the fallback below
        ' runs.
        If objDados.Tables.Count <> 0 AndAlso objDados.Tables(0).Rows.Count <> 0 Then
          Try
            Reg.DscTipoPreparacao = DscParam.DscTipPreparacao(objDados.Tables(0).Rows(0), Idioma, False)
            Reg.Texto = Reg.CodTipoPreparacao & " - " & Reg.DscTipoPreparacao
            Carregado = True
          Catch ex As Exception
            With New Erro With {.Produto = Produto}
              .CodErro.Text = ex.Message
              .ShowDialog()
            End With
          End Try
        End If
        ' The rows are cleared before Using disposes the DataSet.
        objDados.Clear()

      End Using

    End If

    ' Reached on a missing row or an exception; Texto "<-->" marks a code that could not be found.
    If Not Carregado Then
      Reg.CodTipoPreparacao = ""
      Reg.DscTipoPreparacao = ""
      Reg.Texto = "<-->"
    End If

  End Sub

  ''' <summary>
  ''' Loads a project type's description, linked work-type code and classification into the caller's
  ''' record.
  ''' </summary>
  Public Sub CarregarTipoProjecto(ByRef Reg As TipoProjecto)

    Dim strSQL As String = String.Empty
    Dim Objects As New Functions With {.Produto = Produto}
    Dim Carregado As Boolean = False

    ' TipoProjecto is Nenhum only on this path and on the fallback.
    If String.IsNullOrEmpty(Reg.CodTipoProjecto) Then
      Reg.CodTipoProjecto = ""
      Reg.DscTipoProjecto = ""
      Reg.CodTipoTrabalho = ""
      Reg.Texto = ""
      Reg.TipoProjecto = TipoProj.Nenhum
      Carregado = True
    End If

    If Not Carregado Then

      strSQL = "SELECT DscTipPrj, CodTipTrb, FlgSistem, FlgOrdClb FROM TiposProj WHERE CodTipPrj = '" & Objects.FixString(Reg.CodTipoProjecto) & "'"
      Using objDados As DataSet = Objects.BDSelect(strSQL)

        If objDados.Tables.Count <> 0 AndAlso objDados.Tables(0).Rows.Count <> 0 Then
          Try
            Dim objRow As DataRow = objDados.Tables(0).Rows(0)
            ' A null DscTipPrj becomes "", so Texto still reads "code - " instead of failing.
            Reg.DscTipoProjecto = CStr(If(Not objRow.IsNull("DscTipPrj"), objRow("DscTipPrj"), ""))
            Reg.Texto = Reg.CodTipoProjecto & " - " & Reg.DscTipoProjecto
            Reg.CodTipoTrabalho = CStr(If(Not objRow.IsNull("CodTipTrb"), objRow("CodTipTrb"), ""))
            ' A systematic type (FlgSistem) creates its orders when FlgOrdClb is set and otherwise
            ' manages existing ones; any other loaded row groups orders. Nenhum comes only from
            ' an empty or unloaded code.
            If Not objRow.IsNull("FlgSistem") AndAlso CBool(objRow("FlgSistem")) Then
              ' Example: FlgSistem True with FlgOrdClb NULL gives GerirOT, because IsNull is
              ' checked first and AndAlso skips the CBool on the null value.
              Reg.TipoProjecto = If(Not objRow.IsNull("FlgOrdClb") AndAlso CBool(objRow("FlgOrdClb")), TipoProj.CriarOT, TipoProj.GerirOT)
            Else
              Reg.TipoProjecto = TipoProj.AgruparOT
            End If
            objRow = Nothing
            Carregado = True
          Catch ex As Exception
            With New Erro With {.Produto = Produto}
              .CodErro.Text = ex.Message
              .ShowDialog()
            End With
          End Try
        End If
        objDados.Clear()

      End Using

    End If

    If Not Carregado Then
      Reg.CodTipoProjecto = ""
      Reg.DscTipoProjecto = ""
      Reg.CodTipoTrabalho = ""
      Reg.Texto = "<-->"
      Reg.TipoProjecto = TipoProj.Nenhum
    End If

  End Sub

  ''' <summary>
  ''' Loads a work type's localized description, its maintenance-type code and its planned and
  ''' systematic flags.
  ''' </summary>
  Public Sub CarregarTipoTrabalho(ByRef Reg As TipoTrabalho)

    Dim strSQL As String = String.Empty
    Dim Objects As New Functions With {.Produto = Produto}
    Dim Idioma As Integer = New Properties With {.Produto = Produto}.Idioma
    Dim Carregado As Boolean = False

    If String.IsNullOrEmpty(Reg.CodTipoTrabalho) Then
      Reg.CodTipoTrabalho = ""
      Reg.DscTipoTrabalho = ""
      Reg.Planeado = False
      Reg.Sistematico = False
      Reg.Texto = ""
      Carregado = True
    End If

    If Not Carregado Then

      ' The description expression comes from DscParam for the current Idioma and is followed by
      ' three fixed TipTrabalho columns.
      strSQL = "SELECT " & DscParam.DscTipTrabalho(Idioma) & ", TipTrabalho.CodTipMan, TipTrabalho.FlgPlando, TipTrabalho.FlgSistem FROM TipTrabalho WHERE TipTrabalho.CodTipTrb = '" & Objects.FixString(Reg.CodTipoTrabalho) & "' "
      Using objDados As DataSet = Objects.BDSelect(strSQL)

        If objDados.Tables.Count <> 0 AndAlso objDados.Tables(0).Rows.Count <> 0 Then
          Try
            Dim objRow As DataRow = objDados.Tables(0).Rows(0)
            Reg.DscTipoTrabalho = DscParam.DscTipTrabalho(objDados.Tables(0).Rows(0), Idioma, False)
            Reg.Texto = Reg.CodTipoTrabalho & " - " & Reg.DscTipoTrabalho
            Reg.CodTipoManutencao = CStr(If(Not objRow.IsNull("CodTipMan"), objRow("CodTipMan"), ""))
            ' A null FlgPlando or FlgSistem is read as False rather than raising an error.
            Reg.Planeado = CBool(If(Not objRow.IsNull("FlgPlando"), objRow("FlgPlando"), False))
            Reg.Sistematico = CBool(If(Not objRow.IsNull("FlgSistem"), objRow("FlgSistem"), False))
            objRow = Nothing
            Carregado = True
          Catch ex As Exception
            With New Erro With {.Produto = Produto}
              .CodErro.Text = ex.Message
              .ShowDialog()
            End With
          End Try
        End If
        objDados.Clear()

      End Using

    End If

    If Not Carregado Then
      Reg.CodTipoTrabalho = ""
      Reg.DscTipoTrabalho = ""
      Reg.Planeado = False
      Reg.Sistematico = False
      Reg.Texto = "<-->"
    End If

  End Sub

  ''' <summary>
  ''' Works in reverse to the other loaders: it takes the text in TrabPendente and looks up the
  ''' matching UltTrbPnd into CodIntTrabPendente.
  ''' </summary>
  Public Sub CarregarTrabPendente(ByRef Reg As TrabPendente)

    Dim Carregado As Boolean = False

    If String.IsNullOrEmpty(Reg.TrabPendente) Then
      Reg.CodIntTrabPendente = -1
      Reg.TrabPendente = ""
      Carregado = True
    End If

    If Not Carregado Then

      Dim Objects As New Functions With {.Produto = Produto}
      Dim Properties As New Properties With {.Produto = Produto}
      Dim CmpNotas As String = DscParam.DscTrabPendente(Properties.Idioma)
      ' When the language column list is exactly "TrabPendente.MotTrbPnd" there is no second
      ' column. Otherwise the leading "TrabPendente.MotTrbPnd, " is removed. For
      ' "TrabPendente.MotTrbPnd, Col2" that leaves "Col2" to be matched as well.
      CmpNotas = If(CmpNotas <> "TrabPendente.MotTrbPnd", CmpNotas.Replace("TrabPendente.MotTrbPnd, ", ""), "")
      ' Both branches close the bracket opened after WHERE. With a second column the filter is
      ' "(MotTrbPnd = 'v' OR Col2 = 'v') ", and without one it is "(MotTrbPnd = 'v' )".
      Dim strSQL As String = "WHERE (TrabPendente.MotTrbPnd = '" & Objects.FixString(Reg.TrabPendente) & "' " & If(CmpNotas <> "", "OR " & CmpNotas & " = '" & Objects.FixString(Reg.TrabPendente) & "') ", ")")

      Using objDados As DataSet = Objects.BDSelect("SELECT UltTrbPnd FROM TrabPendente " & strSQL)

        ' If several rows match the text, only the first row's UltTrbPnd is taken.
        If objDados.Tables.Count <> 0 AndAlso objDados.Tables(0).Rows.Count <> 0 Then
          Try
            ' A null UltTrbPnd still counts as loaded. CodIntTrabPendente becomes -1 and
            ' TrabPendente is kept.
            Reg.CodIntTrabPendente = CInt(If(Not objDados.Tables(0).Rows(0).IsNull("UltTrbPnd"), objDados.Tables(0).Rows(0)("UltTrbPnd"), -1))
            Carregado = True
          Catch ex As Exception
            With New Erro With {.Produto = Produto}
              .CodErro.Text = ex.Message
              .ShowDialog()
            End With
          End Try
        End If
        objDados.Clear()

      End Using

    End If

    ' On failure the text itself is replaced by "<-->", since this record has no separate Texto
    ' field.
    If Not Carregado Then
      Reg.CodIntTrabPendente = -1
      Reg.TrabPendente = "<-->"
    End If

  End Sub

#End Region

End Class
