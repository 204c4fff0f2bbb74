' Loads lookup records for the equipment form: responsible employee, family, suppliers, system and
' object type. Each loader reads the code held in a field's Tag and reloads the record only when
' its cached code is empty or different. It then writes the record's code and uppercased text back
' into the field, so the Tag must be set before the matching loader is called. Loading a type also
' fills 40 characteristic captions and, when Alterar is set, rebuilds the object code. GravarNotas
' brings the NotasObjectos rows of the current object in line with the Notas list by inserting,
' updating and deleting rows.
Imports System.Windows.Forms
Imports ObsaRen
Imports WindowsControl.UserButtons

Partial Public Class RegEquipamento
    Inherits Form

    ''' <summary>
    ''' Refreshes RegResponsavel from CodResponsavel.Tag, then shows its text and colour and manages
    ''' the date and time stamp next to it.
    ''' </summary>
    Public Sub CarregarResponsavel()
        With RegResponsavel
            ' Skips the reload when the record already holds the same code, so repeated calls
            ' don't query the data again.
            If String.IsNullOrEmpty(.CodFuncionario) OrElse .CodFuncionario <> CodResponsavel.Tag Then
                .CodFuncionario = CodResponsavel.Tag

                ' The login entity picks the lookup: "CenCusto" passes "I", "Cliente" passes "E",
                ' each with the entity code. Any other case, including an empty code, loads by
                ' Principal.Utilizador. And evaluates both operands, so the Tag comparison also
                ' runs when CodeText is empty.
                If Principal.LoginEntidade.Tag = "CenCusto" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegResponsavel, "I", Principal.LoginEntidade.CodeText)
                ElseIf Principal.LoginEntidade.Tag = "Cliente" And Principal.LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegResponsavel, "E", Principal.LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegResponsavel, Principal.Utilizador)
                End If
            End If

            ' Writes back whatever code the load left in the record, so a code it cleared also
            ' clears the Tag.
            CodResponsavel.Tag = .CodFuncionario
            CodResponsavel.Text = .Texto.ToUpper

            ' Gray marks an inactive employee only for the products "AWW", "IWW" and "MWW". Every
            ' other product keeps the normal text colour.
            CodResponsavel.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)

            If Not String.IsNullOrEmpty(.CodFuncionario) Then
                ' Stamps today's date and the current time only when both fields are blank, so an
                ' existing stamp survives a reload.
                If DataResponsavel.DateValue = "" And HoraResponsavel.Text = "" Then
                    DataResponsavel.DateValue = Now.Date.ToString(Propriedades.DateFormat)
                    HoraResponsavel.Text = Now.ToString("HH:mm")
                End If
            Else
                ' With no responsible employee, both stamp fields are emptied.
                DataResponsavel.DateValue = ""
                HoraResponsavel.Text = ""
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
        With RegFornecedor
            ' Keeps the code from before the reload. The warranty and maintenance suppliers below
            ' use it to tell whether they were following the main supplier.
            Dim CodFornecedor1 As String = .CodFornecedor
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedor.Tag Then
                .CodFornecedor = CodFornecedor.Tag
                Funcoes.CarregarFornecedor(RegFornecedor)
            End If

            CodFornecedor.Tag = .CodFornecedor
            CodFornecedor.Text = .Texto.ToUpper

            ' A warranty supplier that is empty or equal to the old main code follows the change.
            ' With an old main code "F1", a warranty code "F1" and a new code "F2", the warranty
            ' becomes "F2". A warranty code "F3" stays as it is.
            If Alterar And CBGarantia.Checked Then
                If String.IsNullOrEmpty(CodFornecedorGarantia.Tag) Or CodFornecedorGarantia.Tag = CodFornecedor1 Then
                    RegFornecedorGarantia = RegFornecedor
                    CodFornecedorGarantia.Tag = .CodFornecedor
                    CodFornecedorGarantia.Text = .Texto.ToUpper
                End If
            End If

            ' Same rule for the maintenance supplier when a contract is checked.
            If Alterar And CBContrato.Checked Then
                If String.IsNullOrEmpty(CodFornecedorManutencao.Tag) Or CodFornecedorManutencao.Tag = CodFornecedor1 Then
                    RegFornecedorManutencao = RegFornecedor
                    CodFornecedorManutencao.Tag = .CodFornecedor
                    CodFornecedorManutencao.Text = .Texto.ToUpper
                End If
            End If
        End With
    End Sub

    Public Sub CarregarFornecedorGarantia()
        With RegFornecedorGarantia
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedorGarantia.Tag Then
                .CodFornecedor = CodFornecedorGarantia.Tag
                Funcoes.CarregarFornecedor(RegFornecedorGarantia)
            End If

            CodFornecedorGarantia.Tag = .CodFornecedor
            CodFornecedorGarantia.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarFornecedorManutencao()
        With RegFornecedorManutencao
            If String.IsNullOrEmpty(.CodFornecedor) OrElse .CodFornecedor <> CodFornecedorManutencao.Tag Then
                .CodFornecedor = CodFornecedorManutencao.Tag
                Funcoes.CarregarFornecedor(RegFornecedorManutencao)
            End If

            CodFornecedorManutencao.Tag = .CodFornecedor
            CodFornecedorManutencao.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarSistema()
        With RegSistema
            If String.IsNullOrEmpty(.CodSistema) OrElse .CodSistema <> CodSistema.Tag Then
                .CodSistema = CodSistema.Tag
                Parametros.CarregarSistema(RegSistema, Principal.Utilizador)
            End If

            ' Gray marks an inactive system.
            CodSistema.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodSistema.Tag = .CodSistema
            CodSistema.Text = .Texto.ToUpper
        End With
    End Sub

    Public Sub CarregarTipoObjecto()
        With RegTipoObjecto
            If String.IsNullOrEmpty(.CodTipoObjecto) OrElse .CodTipoObjecto <> CodTipoObjecto.Tag Then
                .CodTipoObjecto = CodTipoObjecto.Tag
                Parametros.CarregarTipoObjecto(RegTipoObjecto)
            End If

            CodTipoObjecto.Tag = .CodTipoObjecto
            ' Unlike the other fields, the code goes into CodTipoObjecto and the uppercased
            ' description into DscTipoObjecto.
            CodTipoObjecto.Text = .CodTipoObjecto
            DscTipoObjecto.Text = .Texto.ToUpper

            ' The 40 captions come straight from the type record's Car01 to Car40, in order.
            LBCar01.Text = .Car01
            LBCar02.Text = .Car02
            LBCar03.Text = .Car03
            LBCar04.Text = .Car04
            LBCar05.Text = .Car05
            LBCar06.Text = .Car06
            LBCar07.Text = .Car07
            LBCar08.Text = .Car08
            LBCar09.Text = .Car09
            LBCar10.Text = .Car10
            LBCar11.Text = .Car11
            LBCar12.Text = .Car12
            LBCar13.Text = .Car13
            LBCar14.Text = .Car14
            LBCar15.Text = .Car15
            LBCar16.Text = .Car16
            LBCar17.Text = .Car17
            LBCar18.Text = .Car18
            LBCar19.Text = .Car19
            LBCar20.Text = .Car20
            LBCar21.Text = .Car21
            LBCar22.Text = .Car22
            LBCar23.Text = .Car23
            LBCar24.Text = .Car24
            LBCar25.Text = .Car25
            LBCar26.Text = .Car26
            LBCar27.Text = .Car27
            LBCar28.Text = .Car28
            LBCar29.Text = .Car29
            LBCar30.Text = .Car30
            LBCar31.Text = .Car31
            LBCar32.Text = .Car32
            LBCar33.Text = .Car33
            LBCar34.Text = .Car34
            LBCar35.Text = .Car35
            LBCar36.Text = .Car36
            LBCar37.Text = .Car37
            LBCar38.Text = .Car38
            LBCar39.Text = .Car39
            LBCar40.Text = .Car40

            If Alterar Then
                ' When the form was opened with a Tag starting "Abrir" and the type still equals
                ' TObjecto, the existing sequence is reused instead of a new one being calculated.
                If Tag.ToString.StartsWith("Abrir") Then
                    If .CodTipoObjecto <> TObjecto Then
                        If .CodTipoObjecto <> "" Then
                            ' A changed type gets a fresh sequence from CalcularCódigoObjecto, and
                            ' the object code becomes "type-sequence".
                            CodEstrutura.Text = Funcoes.CalcularCódigoObjecto(.CodTipoObjecto)
                            CodObjecto01.Text = .CodTipoObjecto & "-" & CodEstrutura.Text

                            ' CodObjecto is overwritten only while RBCod01 is selected. Otherwise
                            ' a code the user chose stays.
                            If RBCod01.Checked Then CodObjecto.Text = CodObjecto01.Text
                        Else
                            CodEstrutura.Text = ""
                            CodObjecto01.Text = ""

                            If RBCod01.Checked Then CodObjecto.Text = ""
                        End If
                    Else
                        ' With TObjecto "BOM" and NSequencial "12", CodObjecto01 becomes "BOM-12".
                        CodEstrutura.Text = NSequencial
                        CodObjecto01.Text = TObjecto & "-" & NSequencial

                        If RBCod01.Checked Then CodObjecto.Text = CodObjecto01.Text
                    End If
                Else
                    ' In any other mode, a non-empty type always gets a newly calculated code.
                    If .CodTipoObjecto <> "" Then
                        CodEstrutura.Text = Funcoes.CalcularCódigoObjecto(.CodTipoObjecto)
                        CodObjecto01.Text = .CodTipoObjecto & "-" & CodEstrutura.Text

                        If RBCod01.Checked Then CodObjecto.Text = CodObjecto01.Text
                    Else
                        CodEstrutura.Text = ""
                        CodObjecto01.Text = ""

                        If RBCod01.Checked Then CodObjecto.Text = ""
                    End If
                End If
            End If
        End With
    End Sub

    ''' <summary>
    ''' Reads the note ids stored for Objecto, saves each note in Notas, then deletes the stored
    ''' notes left unmatched.
    ''' </summary>
    Public Sub GravarNotas()
        Dim UltNotObj1 As New List(Of Integer)
        Dim Sql As String = "SELECT UltNotObj FROM NotasObjectos WHERE CodObjeto = '" & Funcoes.FixString(Objecto) & "'"

        Using ds As DataSet = Funcoes.BDSelect(Sql)
            ' An error while reading is caught, so the list keeps only the ids read before it, and
            ' fewer rows can be deleted later.
            Try
                If ds.Tables.Count <> 0 Then
                    For Each dr As DataRow In ds.Tables(0).Rows
                        If Not dr.IsNull("UltNotObj") Then UltNotObj1.Add(CInt(dr("UltNotObj")))
                    Next
                End If
            Catch ex As Exception

            End Try

            ds.Clear()
        End Using

        For Each rNot As Nota In Notas
            ' A negative CodIntNota marks a note not yet stored. A note with id 0 is neither
            ' inserted nor updated.
            If rNot.CodIntNota < 0 Then
                Dim Params(5) As Functions.Param

                ' The new row's id comes from CalcularCódigoNotasObjecto, not from the note's
                ' negative id.
                Params(0).Campo = "UltNotObj" : Params(0).Tipo = DbType.Double : Params(0).Valor = Funcoes.CalcularCódigoNotasObjecto()
                Params(1).Campo = "DatNotObj" : Params(1).Tipo = DbType.DateTime : Params(1).Valor = rNot.DataNota
                Params(2).Campo = "CodFunCnr" : Params(2).Tipo = DbType.String : Params(2).Valor = rNot.CodFuncionario
                Params(3).Campo = "CodObjeto" : Params(3).Tipo = DbType.String : Params(3).Valor = Objecto
                Params(4).Campo = "TxtNotObj" : Params(4).Tipo = DbType.String : Params(4).Valor = rNot.TxtNota
                Params(5).Campo = "NomDocmto" : Params(5).Tipo = DbType.String : Params(5).Valor = rNot.Ficheiro

                Funcoes.BDInserir("NotasObjectos", Params)
            ElseIf rNot.CodIntNota > 0 Then
                ' Only the text and file name of an existing note are updated. The date, employee
                ' and object stay as stored.
                Dim Params(1) As Functions.Param

                Params(0).Campo = "TxtNotObj" : Params(0).Tipo = DbType.String : Params(0).Valor = rNot.TxtNota
                Params(1).Campo = "NomDocmto" : Params(1).Tipo = DbType.String : Params(1).Valor = rNot.Ficheiro

                ' A note still in the list is kept out of the delete list, even when its update
                ' fails. RemoveAt drops just the first occurrence of that id.
                Funcoes.BDActualizar("NotasObjectos", Params, "UltNotObj = " & rNot.CodIntNota)
                If UltNotObj1.IndexOf(rNot.CodIntNota) <> -1 Then UltNotObj1.RemoveAt(UltNotObj1.IndexOf(rNot.CodIntNota))
            End If
        Next

        ' The ids still in the list belong to stored rows with no matching note. With stored ids
        ' 5, 7 and 9 and a list holding 7, the ids 5 and 9 remain.
        If UltNotObj1.Count <> 0 Then
            Dim sNot As String = ""

            For Each Ind As Integer In UltNotObj1
                ' Builds the comma list for IN, for example "5, 9".
                sNot += If(sNot <> "", ", ", "") & Ind
            Next

            Funcoes.BDDelete("DELETE FROM NotasObjectos WHERE UltNotObj IN (" & sNot & ")")
        End If
    End Sub

End Class
