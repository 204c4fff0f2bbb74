' Keeps the form's lookup fields in step with their backing records, and writes the object's notes
' back to the database. Each Carregar routine reloads its record only when the record's code is
' empty or differs from the code in the control's Tag, then writes the code and upper-cased text
' back to the control. CarregarObjectoPai goes on to CarregarSistema and CarregarCentroCusto or
' CarregarCliente and locks those fields. CarregarFornecedor can pass the new supplier on to the
' warranty and maintenance fields, and CarregarTipoObjecto fills the characteristic labels and
' builds the object code in edit mode. GravarNotas reconciles the Notas list with the
' NotasObjectos rows for Objecto.
Partial Public Class RegObjecto
    Inherits System.Windows.Forms.Form

    Public Sub CarregarObjectoPai()
        With RegObjPai
            ' Reload only when the Tag holds a different parent code, so repeated calls with the
            ' same code do not hit the loader again.
            If String.IsNullOrEmpty(.CodObjecto) OrElse .CodObjecto <> CodPai.Tag Then
                .CodObjecto = CodPai.Tag
                ' The lookup is scoped by the login entity: "I" with the cost-centre code, "E"
                ' with the client code, otherwise by the current user.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjPai, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjPai, "E", Principal.LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjPai, Principal.Utilizador)
                End If
            End If
            ' Writing the Tag back from the record makes the control hold whatever code the loader
            ' kept, which may be empty if nothing was found.
            CodPai.Tag = .CodObjecto
            CodPai.Text = .Texto.ToUpper
            CodPai.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)
            ' With a parent set, system and cost centre or client come from the parent and are
            ' locked; without one, they are unlocked for free choice.
            If .CodObjecto <> "" Then
                CodSistema.Tag = .CodSistema : CarregarSistema()
                Sistema.Enabled = False : CodSistema.Enabled = False
                If .TipoEntidade = "I" Then
                    ' VerificarOrigem runs only when the origin kind actually switches, not on
                    ' every parent load.
                    If CenCusto.Tag <> "CenCusto" Then CenCusto.Tag = "CenCusto" : VerificarOrigem()
                    RegCentroCusto.CodCenCusto = .CodCenCusto : CarregarCentroCusto()
                ElseIf .TipoEntidade = "E" Then
                    If CenCusto.Tag <> "Cliente" Then CenCusto.Tag = "Cliente" : VerificarOrigem()
                    RegCliente.CodCliente = .CodCliente : CarregarCliente()
                End If
                CenCusto.Enabled = False : CodCenCusto.Enabled = False
            Else
                Sistema.Enabled = True : CodSistema.Enabled = True
                CenCusto.Enabled = True : CodCenCusto.Enabled = True
            End If
        End With
    End Sub

    Public Sub CarregarResponsável()
        With RegResponsável
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodResponsável.Tag Then
                .CodFuncionario = CodResponsável.Tag
                ' Same entity scoping as the parent object: "I" for cost centre, "E" for client,
                ' otherwise by user.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegResponsável, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegResponsável, "E", Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegResponsável, Principal.Utilizador)
                End If
            End If
            CodResponsável.Tag = .CodFuncionario
            CodResponsável.Text = .Texto.ToUpper
            ' The grey inactive colour applies only for products AWW, IWW or MWW; elsewhere an
            ' inactive employee shows in the normal colour.
            CodResponsável.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)
            If Not String.IsNullOrEmpty(.CodFuncionario) Then
                ' Date and time are stamped with now only when both are blank, so an existing
                ' timestamp survives a change of responsible.
                If DataResponsável.DateValue = "" And HoraResponsável.Text = "" Then
                    DataResponsável.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                    HoraResponsável.Text = Now.ToString("HH:mm")
                End If
            Else
                ' Clearing the responsible also clears its timestamp.
                DataResponsável.DateValue = ""
                HoraResponsável.Text = ""
            End If
        End With
    End Sub

    Public Sub CarregarFamilia()
        With RegFamilia
            If String.IsNullOrEmpty(.CodFamilia) OrElse .CodFamilia <> CodFamilia.Tag Then
                .CodFamilia = CodFamilia.Tag
                Parametros.CarregarFamilia(RegFamilia)
            End If
            CodFamilia.Tag = .CodFamilia
            CodFamilia.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarFornecedor()
        Dim FornecedorAnterior As String
        With RegFornecedor
            ' Captured before the reload so the warranty and maintenance fields can be compared
            ' with the supplier being replaced.
            FornecedorAnterior = .CodFornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag : Funções.CarregarFornecedor(RegFornecedor)
            End If
            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper
            ' In edit mode, the warranty supplier follows the main one only if it was empty or
            ' equal to the previous main supplier. Example: previous "F1", warranty "F1", new main
            ' "F2" gives warranty "F2"; a warranty of "F3" is left alone.
            If Alterar And CBGarantia.Checked Then
                If String.IsNullOrEmpty(CodFornecedorGarantia.Tag) Or CodFornecedorGarantia.Tag = FornecedorAnterior Then
                    RegFornecedorGarantia = RegFornecedor
                    CodFornecedorGarantia.Tag = .CodFornecedor
                    CodFornecedorGarantia.Text = .Texto.ToUpper
                End If
            End If
            ' Same follow rule for the maintenance supplier when the contract box is checked.
            If Alterar And CBContrato.Checked Then
                If String.IsNullOrEmpty(CodFornecedorManutenção.Tag) Or CodFornecedorManutenção.Tag = FornecedorAnterior Then
                    RegFornecedorManutenção = RegFornecedor
                    CodFornecedorManutenção.Tag = .CodFornecedor
                    CodFornecedorManutenção.Text = .Texto.ToUpper
                End If
            End If
        End With
    End Sub

    Public Sub CarregarFornecedorGarantia()
        With RegFornecedorGarantia
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedorGarantia.Tag Then
                .CodFornecedor = CodFornecedorGarantia.Tag : Funções.CarregarFornecedor(RegFornecedorGarantia)
            End If
            CodFornecedorGarantia.Tag = .CodFornecedor
            CodFornecedorGarantia.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarFornecedorManutenção()
        With RegFornecedorManutenção
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedorManutenção.Tag Then
                .CodFornecedor = CodFornecedorManutenção.Tag : Funções.CarregarFornecedor(RegFornecedorManutenção)
            End If
            CodFornecedorManutenção.Tag = .CodFornecedor
            CodFornecedorManutenção.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarSistema()
        With RegSistema
            If String.IsNullOrEmpty(.CodSistema) OrElse .CodSistema <> CodSistema.Tag Then
                .CodSistema = CodSistema.Tag : Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
            End If
            ' Inactive systems are shown in grey.
            CodSistema.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodSistema.Tag = .CodSistema
            CodSistema.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarTipoObjecto()
        With RegTipoObjecto
            If String.IsNullOrEmpty(.CodTipoObjecto) OrElse .CodTipoObjecto <> CodTipoObjecto.Tag Then
                .CodTipoObjecto = CodTipoObjecto.Tag : Parametros.CarregarTipoObjecto(RegTipoObjecto)
            End If
            CodTipoObjecto.Tag = .CodTipoObjecto
            CodTipoObjecto.Text = .CodTipoObjecto
            DscTipoObjecto.Text = .Texto.ToUpper
            ' Labels 01 to 40 take the characteristic captions defined by the object type.
            LBCar01.Text = .Car01 : LBCar02.Text = .Car02 : LBCar03.Text = .Car03 : LBCar04.Text = .Car04 : LBCar05.Text = .Car05
            LBCar06.Text = .Car06 : LBCar07.Text = .Car07 : LBCar08.Text = .Car08 : LBCar09.Text = .Car09 : LBCar10.Text = .Car10
            LBCar11.Text = .Car11 : LBCar12.Text = .Car12 : LBCar13.Text = .Car13 : LBCar14.Text = .Car14 : LBCar15.Text = .Car15
            LBCar16.Text = .Car16 : LBCar17.Text = .Car17 : LBCar18.Text = .Car18 : LBCar19.Text = .Car19 : LBCar20.Text = .Car20
            LBCar21.Text = .Car21 : LBCar22.Text = .Car22 : LBCar23.Text = .Car23 : LBCar24.Text = .Car24 : LBCar25.Text = .Car25
            LBCar26.Text = .Car26 : LBCar27.Text = .Car27 : LBCar28.Text = .Car28 : LBCar29.Text = .Car29 : LBCar30.Text = .Car30
            LBCar31.Text = .Car31 : LBCar32.Text = .Car32 : LBCar33.Text = .Car33 : LBCar34.Text = .Car34 : LBCar35.Text = .Car35
            LBCar36.Text = .Car36 : LBCar37.Text = .Car37 : LBCar38.Text = .Car38 : LBCar39.Text = .Car39 : LBCar40.Text = .Car40
            ' Codes are generated only in edit mode; otherwise the type fields are just displayed.
            If Alterar Then
                ' When an existing object is opened and its type is unchanged from TObjecto, the
                ' stored sequence NSequencial is reused instead of drawing a new number.
                If Me.Tag.ToString.StartsWith("Abrir") Then
                    If .CodTipoObjecto <> TObjecto Then
                        If .CodTipoObjecto <> "" Then
                            ' A type change draws a fresh number; the object code is type, hyphen,
                            ' number, e.g. type "T1" with number "7" gives "T1-7".
                            CodEstrutura.Text = Funções.CalcularCódigoObjecto(.CodTipoObjecto)
                            CodObjecto01.Text = .CodTipoObjecto & "-" & CodEstrutura.Text
                            ' CodObjecto mirrors the generated code only while Cod01 is checked.
                            If Cod01.Checked Then CodObjecto.Text = CodObjecto01.Text
                        Else
                            ' An empty type clears the generated parts.
                            CodEstrutura.Text = ""
                            CodObjecto01.Text = ""
                            If Cod01.Checked Then CodObjecto.Text = ""
                        End If
                    Else
                        CodEstrutura.Text = NSequencial
                        CodObjecto01.Text = TObjecto & "-" & NSequencial
                        If Cod01.Checked Then CodObjecto.Text = CodObjecto01.Text
                    End If
                Else
                    If .CodTipoObjecto <> "" Then
                        CodEstrutura.Text = Funções.CalcularCódigoObjecto(.CodTipoObjecto)
                        CodObjecto01.Text = .CodTipoObjecto & "-" & CodEstrutura.Text
                        If Cod01.Checked Then CodObjecto.Text = CodObjecto01.Text
                    Else
                        CodEstrutura.Text = ""
                        CodObjecto01.Text = ""
                        If Cod01.Checked Then CodObjecto.Text = ""
                    End If
                End If
            End If
        End With
    End Sub

    Public Sub GravarNotas()
        Dim CSQL As String = String.Empty
        Dim CodIntNota As New List(Of Integer)
        ' Collects the ids of all stored notes for this object; ids not matched by an update below
        ' are deleted at the end.
        CSQL = "SELECT UltNotObj FROM NotasObjectos WHERE CodObjeto = '" & Funções.FixString(Objecto) & "'"
        Using DSet As DataSet = Funções.BDSelect(CSQL)
            ' Errors while reading the rows are ignored, leaving the list with whatever was
            ' collected.
            Try
                If DSet.Tables.Count <> 0 Then
                    For Each DRow As DataRow In DSet.Tables(0).Rows
                        If Not DRow.IsNull("UltNotObj") Then CodIntNota.Add(DRow("UltNotObj"))
                    Next
                End If
            Catch ex As Exception
            End Try
            DSet.Clear()
        End Using
        ' A negative id marks a new note to insert, a positive id an existing row to update; id 0
        ' is skipped.
        For Each Nota As ObsaRen.Nota In Notas
            If Nota.CodIntNota < 0 Then
                Dim Param(5) As ObsaRen.Functions.Param
                ' Each inserted note gets its own id from CalcularCódigoNotasObjecto.
                Param(0).Campo = "UltNotObj" : Param(0).Tipo = DbType.Double : Param(0).Valor = Funções.CalcularCódigoNotasObjecto()
                Param(1).Campo = "DatNotObj" : Param(1).Tipo = DbType.DateTime : Param(1).Valor = Nota.DataNota
                Param(2).Campo = "CodFunCnr" : Param(2).Tipo = DbType.String : Param(2).Valor = Nota.CodFuncionario
                Param(3).Campo = "CodObjeto" : Param(3).Tipo = DbType.String : Param(3).Valor = Objecto
                Param(4).Campo = "TxtNotObj" : Param(4).Tipo = DbType.String : Param(4).Valor = Nota.TxtNota
                Param(5).Campo = "NomDocmto" : Param(5).Tipo = DbType.String : Param(5).Valor = Nota.Ficheiro
                Funções.BDInserir("NotasObjectos", Param)
            ElseIf Nota.CodIntNota > 0 Then
                ' An update changes only text and file name; date, author and object stay as
                ' stored.
                Dim Param(1) As ObsaRen.Functions.Param
                Param(0).Campo = "TxtNotObj" : Param(0).Tipo = DbType.String : Param(0).Valor = Nota.TxtNota
                Param(1).Campo = "NomDocmto" : Param(1).Tipo = DbType.String : Param(1).Valor = Nota.Ficheiro
                ' The id leaves the delete list only when the update succeeds.
                If Funções.BDActualizar("NotasObjectos", Param, "UltNotObj = " & Nota.CodIntNota) Then
                    If CodIntNota.IndexOf(Nota.CodIntNota) <> -1 Then CodIntNota.RemoveAt(CodIntNota.IndexOf(Nota.CodIntNota))
                End If
            End If
        Next
        ' Example: stored ids 3, 5 and 8 with only note 5 updated leave 3 and 8, giving "DELETE
        ' ... WHERE UltNotObj IN (3, 8)".
        If CodIntNota.Count <> 0 Then
            CSQL = ""
            For Each Nota As Integer In CodIntNota
                ' The separator is added only before the second and later ids, so the list has no
                ' leading comma.
                CSQL += If(CSQL <> "", ", ", "") & CStr(Nota)
            Next
            Funções.BDDelete("DELETE FROM NotasObjectos WHERE UltNotObj IN (" & CSQL & ")")
        End If
    End Sub
End Class
