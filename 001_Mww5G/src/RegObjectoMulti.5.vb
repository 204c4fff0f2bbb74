' Keeps the form's lookup fields in step with the record objects behind them. Each Carregar
' routine compares the code held in a field's Tag with the code in its record. It reloads the
' record only when the record's code is empty or the two codes differ, then writes the record's
' code back to the Tag and its upper-cased description to the Text. Callers therefore set a
' field's Tag first and then call its routine. The cost-centre field also serves as the client
' field, and CarregarObjectoPai drives the others: a chosen parent supplies the system and the
' cost centre or client, and locks those fields.
Imports GalteTra.mww
Imports ObsaRen
Imports WindowsControl
Imports WindowsControl.Controles
Imports ObsaRen.Parametros
Imports ObsaRen.Functions
Partial Public Class RegObjectoMulti
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Loads the cost-centre record for the code in CodCenCusto.Tag, filtered by the logged-in
    ''' entity's code when LoginEntidade has one and by Utilizador otherwise. For example, with
    ''' record "C1" and Tag "C2", Limpar is set, "C2" is reloaded and its text shown. With Tag "C1"
    ''' the reload is skipped and the field is only repainted.
    ''' </summary>
    Public Sub CarregarCentroCusto()
        Dim Limpar As Boolean = False

        With RegCentroCusto
            If String.IsNullOrEmpty(.CodCenCusto) OrElse
               .CodCenCusto <> CodCenCusto.Tag Then

                ' Limpar records a real change of code; an empty record whose Tag is also empty
                ' still reloads but does not count as a change.
                If .CodCenCusto <> CodCenCusto.Tag Then Limpar = True
                .CodCenCusto = CType(CodCenCusto.Tag, String)

                If LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarCentroCusto(RegCentroCusto, LoginEntidade.CodeText)
                Else
                    Parametros.CarregarCentroCusto(RegCentroCusto, Utilizador)
                End If
            End If
            ' An inactive cost centre stays shown but in grey.
            CodCenCusto.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodCenCusto.Tag = .CodCenCusto

            CodCenCusto.Text = .Texto.ToUpper
        End With

        ' In edit mode a changed value lifts the field's grey background and marks the CenCusto
        ' button in bold brown; without Limpar a plain refresh leaves the look unchanged.
        If Alterar And Limpar And CodCenCusto.BackColor = Color.LightGray Then
            CenCusto.Font = New Font(CenCusto.Font.Name, CenCusto.Font.Size, FontStyle.Bold)
            CenCusto.ButtonColor = Color.Brown
            CodCenCusto.BackColor = SystemColors.Window
        End If
    End Sub

    ''' <summary>
    ''' Same pattern as CarregarCentroCusto, but it reads and writes the shared CodCenCusto control
    ''' as a client code; clients have no inactive greying, so the fore colour is always reset to
    ''' normal.
    ''' </summary>
    Public Sub CarregarCliente()
        Dim Limpar As Boolean = False

        With RegCliente
            If String.IsNullOrEmpty(.CodCliente) OrElse
               .CodCliente <> CodCenCusto.Tag Then

                If .CodCliente <> CodCenCusto.Tag Then Limpar = True
                .CodCliente = CType(CodCenCusto.Tag, String)

                If LoginEntidade.CodeText <> "" Then
                    Funções.CarregarCliente(RegCliente, LoginEntidade.CodeText)
                Else
                    Funções.CarregarCliente(RegCliente, Utilizador)
                End If
            End If
            CodCenCusto.ForeColor = SystemColors.WindowText
            CodCenCusto.Tag = .CodCliente
            CodCenCusto.Text = .Texto.ToUpper
        End With

        If Alterar And Limpar And CodCenCusto.BackColor = Color.LightGray Then
            CenCusto.Font = New Font(CenCusto.Font.Name, CenCusto.Font.Size, FontStyle.Bold)
            CenCusto.ButtonColor = Color.Brown
            CodCenCusto.BackColor = SystemColors.Window
        End If
    End Sub

    ''' <summary>
    ''' Family, contract supplier, guarantee supplier and location below follow the same compare,
    ''' reload and write-back steps, with no login filter and only the background reset in edit
    ''' mode.
    ''' </summary>
    Public Sub CarregarFamilia()
        Dim Limpar As Boolean = False

        With RegFamilia
            If String.IsNullOrEmpty(.CodFamilia) OrElse
               .CodFamilia <> CodFamilia.Tag Then

                If .CodFamilia <> CodFamilia.Tag Then Limpar = True
                .CodFamilia = CType(CodFamilia.Tag, String)

                Parametros.CarregarFamilia(RegFamilia)
            End If

            CodFamilia.Tag = .CodFamilia
            CodFamilia.Text = .Texto.ToUpper
        End With

        If Alterar And Limpar And CodFamilia.BackColor = Color.LightGray Then
            CodFamilia.BackColor = SystemColors.Window
        End If
    End Sub

    ''' <summary>
    ''' Both supplier fields use Funções.CarregarFornecedor but keep separate records and Tags, so a
    ''' change in one does not reload the other.
    ''' </summary>
    Public Sub CarregarFornecedorContrato()
        Dim Limpar As Boolean = False

        With RegFornecedorContrato
            If String.IsNullOrEmpty(.CodFornecedor) OrElse
               .CodFornecedor <> CodFornecedorContrato.Tag Then

                If .CodFornecedor <> CodFornecedorContrato.Tag Then Limpar = True
                .CodFornecedor = CType(CodFornecedorContrato.Tag, String)

                Funções.CarregarFornecedor(RegFornecedorContrato)
            End If

            CodFornecedorContrato.Tag = .CodFornecedor
            CodFornecedorContrato.Text = .Texto.ToUpper
        End With

        If Alterar And Limpar And CodFornecedorContrato.BackColor = Color.LightGray Then
            CodFornecedorContrato.BackColor = SystemColors.Window
        End If
    End Sub

    Public Sub CarregarFornecedorGarantia()
        Dim Limpar As Boolean = False

        With RegFornecedorGarantia
            If String.IsNullOrEmpty(.CodFornecedor) OrElse
               .CodFornecedor <> CodFornecedorGarantia.Tag Then

                If .CodFornecedor <> CodFornecedorGarantia.Tag Then Limpar = True
                .CodFornecedor = CType(CodFornecedorGarantia.Tag, String)

                Funções.CarregarFornecedor(RegFornecedorGarantia)
            End If

            CodFornecedorGarantia.Tag = .CodFornecedor
            CodFornecedorGarantia.Text = .Texto.ToUpper
        End With

        If Alterar And Limpar And CodFornecedorGarantia.BackColor = Color.LightGray Then
            CodFornecedorGarantia.BackColor = SystemColors.Window
        End If
    End Sub

    Public Sub CarregarLocalizacao()
        Dim Limpar As Boolean = False

        With RegLocalizacao
            If String.IsNullOrEmpty(.CodLocalizacao) OrElse
               .CodLocalizacao <> CodLocal.Tag Then

                If .CodLocalizacao <> CodLocal.Tag Then Limpar = True
                .CodLocalizacao = CType(CodLocal.Tag, String)

                Parametros.CarregarLocalObjecto(RegLocalizacao)
            End If

            CodLocal.Tag = .CodLocalizacao
            CodLocal.Text = .Texto.ToUpper
        End With

        If Alterar And Limpar And CodLocal.BackColor = Color.LightGray Then
            CodLocal.BackColor = SystemColors.Window
        End If
    End Sub

    ''' <summary>
    ''' Loads the parent object for CodPai.Tag, then copies its system and its owning cost centre or
    ''' client into this form.
    ''' </summary>
    Public Sub CarregarObjectoPai()
        Dim Limpar As Boolean = False

        With RegObjPai
            If String.IsNullOrEmpty(.CodObjecto) OrElse
            .CodObjecto <> CodPai.Tag Then

                If .CodObjecto <> CodPai.Tag Then Limpar = True
                .CodObjecto = CType(CodPai.Tag, String)

                ' The entity type passed is "I" for a cost-centre login and "E" for a client
                ' login; any other login tag, or an empty login code, falls back to filtering by
                ' Utilizador.
                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjPai, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Funções.CarregarObjecto(RegObjPai, "E", LoginEntidade.CodeText)
                Else
                    Funções.CarregarObjecto(RegObjPai, Utilizador)
                End If

            End If
            CodPai.Tag = .CodObjecto
            CodPai.Text = .Texto.ToUpper
            ' Here the grey colour follows the Activo flag rather than Inactivo.
            CodPai.ForeColor = If(.Activo, SystemColors.WindowText, Color.Gray)

            ' A non-empty parent code fills the dependent fields from the parent and disables
            ' them; an empty parent code enables them again.
            If .CodObjecto <> "" Then
                ' The Tag must be set before CarregarSistema, which reads its code from
                ' CodSistema.Tag.
                CodSistema.Tag = .CodSistema
                CarregarSistema()
                Sistema.Enabled = False
                CodSistema.Enabled = False
                LimparSistema.Enabled = False

                If .TipoEntidade = "I" Then
                    ' VerificarOrigem is called only when the shared field actually switches
                    ' between cost-centre and client mode, and before the new code is loaded into
                    ' it.
                    If CenCusto.Tag <> "CenCusto" Then
                        CenCusto.Tag = "CenCusto"
                        VerificarOrigem()
                    End If
                    CodCenCusto.Tag = .CodCenCusto
                    CarregarCentroCusto()

                ElseIf .TipoEntidade = "E" Then
                    If CenCusto.Tag <> "Cliente" Then
                        CenCusto.Tag = "Cliente"
                        VerificarOrigem()
                    End If
                    CodCenCusto.Tag = .CodCliente
                    CarregarCliente()
                End If
                ' These are disabled whenever a parent is set, even when TipoEntidade is neither
                ' "I" nor "E" and no cost centre or client was loaded.
                CenCusto.Enabled = False
                CodCenCusto.Enabled = False
                LimparCenCusto.Enabled = False
            Else
                Sistema.Enabled = True
                CodSistema.Enabled = True
                LimparSistema.Enabled = True

                CenCusto.Enabled = True
                CodCenCusto.Enabled = True
                LimparCenCusto.Enabled = True
            End If
        End With

        If Alterar And Limpar And CodPai.BackColor = Color.LightGray Then
            CodPai.BackColor = SystemColors.Window
        End If
    End Sub

    ''' <summary>
    ''' Loads the employee shown in the operator field, with the same login-based filtering as
    ''' CarregarObjectoPai.
    ''' </summary>
    Public Sub CarregarOperador()
        Dim Limpar As Boolean = False

        With RegFuncionario
            If String.IsNullOrEmpty(.CodFuncionario) OrElse
                .CodFuncionario <> CodOperador.Tag Then

                If .CodFuncionario <> CodOperador.Tag Then Limpar = True
                .CodFuncionario = CType(CodOperador.Tag, String)

                If LoginEntidade.Tag = "CenCusto" And LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "I", LoginEntidade.CodeText)
                ElseIf LoginEntidade.Tag = "Cliente" And LoginEntidade.CodeText <> "" Then
                    Parametros.CarregarFuncionario(RegFuncionario, "E", LoginEntidade.CodeText)
                Else
                    Parametros.CarregarFuncionario(RegFuncionario, Utilizador)
                End If

            End If

            CodOperador.Tag = .CodFuncionario
            CodOperador.Text = .Texto.ToUpper
            ' An inactive employee is greyed only when Principal.Produto is "AWW", "IWW" or "MWW";
            ' for other products it keeps the normal text colour.
            CodOperador.ForeColor = If(.Inactivo And (Principal.Produto = "AWW" Or Principal.Produto = "IWW" Or Principal.Produto = "MWW"), Color.Gray, SystemColors.ControlText)
        End With

        If Alterar And Limpar And CodOperador.BackColor = Color.LightGray Then
            CodOperador.BackColor = SystemColors.Window
        End If
    End Sub

    ''' <summary>
    ''' System lookups always filter by Utilizador and ignore the login entity.
    ''' </summary>
    Public Sub CarregarSistema()
        Dim Limpar As Boolean = False

        With RegSistema
            If String.IsNullOrEmpty(.CodSistema) OrElse
               .CodSistema <> CodSistema.Tag Then

                If .CodSistema <> CodSistema.Tag Then Limpar = True
                .CodSistema = CType(CodSistema.Tag, String)

                Parametros.CarregarSistema(RegSistema, Utilizador)
            End If

            CodSistema.ForeColor = If(.Inactivo, Color.Gray, SystemColors.WindowText)
            CodSistema.Tag = .CodSistema
            CodSistema.Text = .Texto.ToUpper
        End With

        ' Edit-mode highlight as for the cost centre, except that the Sistema button's fore colour
        ' turns brown rather than a button colour.
        If Alterar And Limpar And CodSistema.BackColor = Color.LightGray Then
            Sistema.Font = New Font(Sistema.Font.Name, Sistema.Font.Size, FontStyle.Bold)
            Sistema.ForeColor = Color.Brown
            CodSistema.BackColor = SystemColors.Window
        End If
    End Sub

End Class
