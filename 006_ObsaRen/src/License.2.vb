' Reads, writes and extends a product license key that is kept encrypted in the Options table,
' using one set of columns per Produto value. The key is a "ÿ"-separated string: header fields
' (company code, product, version, a flag, a date, a flag) followed by module triples of name,
' date and the flag "2", with no trailing separator. ChaveLicenciamento and DataFimLicenciamento
' wrap the database access with Desencriptar/Encriptar, and the Activar methods read the stored
' key, append a triple and write it back. The web-access members check per-employee codes in
' Funcionario against the verified license, and SubstituirLicenciamentoModulos carries module
' triples from the stored key into a new key.
Partial Public Class License

#Region "Propriedades"
#End Region


    ''' <summary>
    ''' Activa o licenciamento do Modulos do MWW SCMG
    ''' </summary>
    Public Sub ActivarMWWPedMan()
        ' PP_Win, scoped to the current Produto, supplies date formatting (FSetData), encryption
        ' and database access for the steps below.
        Dim PP_Win As New Functions With {.Produto = Produto}
        Dim LicNov As String = String.Empty

        ' Builds a complete key from scratch rather than appending to the stored one: company code
        ' SCMGDEMO, product MWW, the running assembly version, "2", today's formatted date, "2".
        LicNov = "SCMGDEMO" & "ÿ"
        LicNov += "MWW" & "ÿ"
        LicNov += My.Application.Info.Version.ToString & "ÿ"
        LicNov += "2" & "ÿ"
        LicNov += PP_Win.FSetData(Now.Date) & "ÿ"
        LicNov += "2" & "ÿ"

        ' The PEDMAN triple is written inline with today's date, and the key ends on "2" with no
        ' separator, matching the format the Activar methods append to.
        LicNov += "PEDMAN" & "ÿ"
        LicNov += PP_Win.FSetData(Now.Date) & "ÿ"
        LicNov += "2"

        ' Goes through the property setter, which also derives the company code from the first
        ' field; because that code is SCMGDEMO, CodEmpres receives LoadString("F1426") instead.
        Me.ChaveLicenciamento = LicNov
        ' Stores today as the end date; the getter raises any past date to Now, so from tomorrow
        ' on it will report the current moment.
        Me.DataFimLicenciamento = Now.Date
        Me.ActivarMWWImagens()

        ' Runs last, after both the key and the end date are written to Options.
        Me.InstalacaoOK()
    End Sub

#Region "Pedido Compras"
    ''' <summary>
    ''' Activa o licenciamento de Pedidos de Compra do MWW
    ''' </summary>
    Public Sub ActivarPedCmp()
        ' The getter decrypts the stored key (or returns "" if none). The triple starts with a
        ' separator because stored keys end without one. If the stored key is empty, the result
        ' starts with "ÿ", and the setter then derives an empty company code. Calling this twice
        ' appends a second PEDCMP triple; SubstituirLicenciamentoModulos reads only the first
        ' occurrence.
        Dim LicNov As String = Me.ChaveLicenciamento
        Dim PP_Win As New Functions With {.Produto = Produto}

        LicNov += "ÿPEDCMP" & "ÿ"
        LicNov += PP_Win.FSetData(Now.Date) & "ÿ"
        LicNov += "2"
        Me.ChaveLicenciamento = LicNov
    End Sub
#End Region

#Region "PEDIDOS MANUAIS"
    ''' <summary>
    ''' Activa o licenciamento de Pedidos Manuais do PRIMAVERA
    ''' </summary>
    Public Sub ActivarPedMan()
        ' Same read-append-write pattern as ActivarPedCmp, adding a PEDMAN triple dated today with
        ' flag "2".
        Dim LicNov As String = Me.ChaveLicenciamento
        Dim PP_Win As New Functions With {.Produto = Produto}

        LicNov += "ÿPEDMAN" & "ÿ"
        LicNov += PP_Win.FSetData(Now.Date) & "ÿ"
        LicNov += "2"
        Me.ChaveLicenciamento = LicNov
    End Sub
#End Region

#Region "PEDIDOS MATERIAIS"
    ''' <summary>
    ''' Activa o licenciamento de Pedidos de Materiais
    ''' </summary>
    Public Sub ActivarPedMat()
        ' Same read-append-write pattern, adding a PEDMAT triple dated today with flag "2".
        Dim LicNov As String = Me.ChaveLicenciamento
        Dim PP_Win As New Functions With {.Produto = Produto}

        LicNov += "ÿPEDMAT" & "ÿ"
        LicNov += PP_Win.FSetData(Now.Date) & "ÿ"
        LicNov += "2"
        Me.ChaveLicenciamento = LicNov
    End Sub
#End Region

    ''' <summary>
    ''' Chave de licenciamento da empresa
    ''' </summary>
    ''' <value>String</value>
    ''' <returns>String</returns>
    ''' <remarks>Busca a chave de licenciamento na BD</remarks>
    Public Property ChaveLicenciamento() As String
        Get
            Dim Result As String
            Dim PP_Win As New Functions With {.Produto = Produto}
            Dim SQLCmd As String = String.Empty

            ' Stays "" when Options has no row, the column is null or empty, or decryption throws,
            ' because the exception is swallowed.
            Result = ""

            ' The column read depends on Produto; for any other value, SQLCmd stays empty and is
            ' passed to BDSelect unchanged.
            If Produto = "AWW" Then
                SQLCmd = "SELECT CodLicAww AS Chave FROM Options"
            ElseIf Produto = "AWWE" Then
                SQLCmd = "SELECT CodLicAwe AS Chave FROM Options"
            ElseIf Produto = "IWW" Then
                SQLCmd = "SELECT CodLicMww AS Chave FROM Options"
            ElseIf Produto = "IWWE" Then
                SQLCmd = "SELECT CodLicIwe AS Chave FROM Options"
            ElseIf Produto = "MWW" Then
                SQLCmd = "SELECT CodLicIww AS Chave FROM Options"
            ElseIf Produto = "MWWE" Then
                SQLCmd = "SELECT CodLicMwe AS Chave FROM Options"
            End If

            Using DtSet As DataSet = PP_Win.BDSelect(SQLCmd)
                If DtSet.Tables.Count <> 0 Then
                    If DtSet.Tables(0).Rows.Count <> 0 Then
                        Try
                            ' Only the first row of Options is read. The null check comes first so
                            ' that the late-bound comparison with "" never sees DBNull.
                            Result = If(Not DtSet.Tables(0).Rows(0).IsNull("Chave") AndAlso DtSet.Tables(0).Rows(0)("Chave") <> "", PP_Win.Desencriptar(DtSet.Tables(0).Rows(0)("Chave")), "")
                        Catch ex As Exception
                        End Try
                    End If
                End If
                DtSet.Clear()
            End Using

            Return Result
        End Get
        Set(value As String)
            ' The company code is the text before the first separator, e.g. "ABC1ÿMWWÿ..." gives
            ' "ABC1". A value without any separator gives "".
            Dim CodEmpresa As String = If(value.IndexOf("ÿ") <> -1, value.Substring(0, value.IndexOf("ÿ")), "")
            Dim PP_Win As New Functions With {.Produto = Produto}

            ' Three columns are written together: CodEmpres in plain text, then the product's
            ' license column and company column, both encrypted.
            Dim Campos(2) As Functions.Param

            Campos(0).Campo = "CodEmpres"
            Campos(0).Tipo = DbType.String
            Campos(0).Valor = If(CodEmpresa = "SCMGDEMO", PP_Win.LoadString("F1426"), CodEmpresa)

            If Produto = "AWW" Then
                Campos(1).Campo = "CodLicAww"
            ElseIf Produto = "AWWE" Then
                Campos(1).Campo = "CodLicAwe"
            ElseIf Produto = "IWW" Then
                Campos(1).Campo = "CodLicMww"
            ElseIf Produto = "IWWE" Then
                Campos(1).Campo = "CodLicIwe"
            ElseIf Produto = "MWW" Then
                Campos(1).Campo = "CodLicIww"
            ElseIf Produto = "MWWE" Then
                Campos(1).Campo = "CodLicMwe"
            End If

            Campos(1).Tipo = DbType.String
            ' An empty key is stored as "" rather than encrypted, so the getter's empty check
            ' returns "" on the next read.
            Campos(1).Valor = If(value <> "", PP_Win.Encriptar(value), "")

            If Produto = "AWW" Then
                Campos(2).Campo = "CodEmpAww"
            ElseIf Produto = "AWWE" Then
                Campos(2).Campo = "CodEmpAwe"
            ElseIf Produto = "IWW" Then
                Campos(2).Campo = "CodEmpMww"
            ElseIf Produto = "IWWE" Then
                Campos(2).Campo = "CodEmpIwe"
            ElseIf Produto = "MWW" Then
                Campos(2).Campo = "CodEmpIww"
            ElseIf Produto = "MWWE" Then
                Campos(2).Campo = "CodEmpMwe"
            End If

            Campos(2).Tipo = DbType.String
            Campos(2).Valor = If(CodEmpresa <> "", PP_Win.Encriptar(CodEmpresa), "")

            ' An empty condition is passed; the getters read back only the first Options row.
            PP_Win.BDActualizar("Options", Campos, "")
        End Set
    End Property
    ''' <summary>
    ''' Data do Fim da Licença
    ''' </summary>
    ''' <returns>DateTime</returns>
    ''' <remarks>Verifica a Licença e Devolve Date.MaxValue se estiver errado, ou a data do fim da licença (nunca anterior à data actual)</remarks>
    Public Property DataFimLicenciamento() As Date
        Get
            Dim LicFim As String = String.Empty
            Dim PP_Win As New Functions With {.Produto = Produto}

            Dim PPs_Str As String = String.Empty
            ' Date.MaxValue is what callers get when the table or row is missing or when reading
            ' or parsing throws.
            Dim Result As Date = Date.MaxValue

            If Produto = "AWW" Then
                PPs_Str = "SELECT CodDatAww AS Data FROM Options"
            ElseIf Produto = "AWWE" Then
                PPs_Str = "SELECT CodDatAwe AS Data FROM Options"
            ElseIf Produto = "IWW" Then
                PPs_Str = "SELECT CodDatMww AS Data FROM Options"
            ElseIf Produto = "IWWE" Then
                PPs_Str = "SELECT CodDatIwe AS Data FROM Options"
            ElseIf Produto = "MWW" Then
                PPs_Str = "SELECT CodDatIww AS Data FROM Options"
            ElseIf Produto = "MWWE" Then
                PPs_Str = "SELECT CodDatMwe AS Data FROM Options"
            End If

            Using DtSet As DataSet = PP_Win.BDSelect(PPs_Str)
                If DtSet.Tables.Count <> 0 Then
                    If DtSet.Tables(0).Rows.Count <> 0 Then
                        Try
                            If Not DtSet.Tables(0).Rows(0).IsNull("Data") AndAlso DtSet.Tables(0).Rows(0)("Data") <> "" Then
                                LicFim = PP_Win.Desencriptar(DtSet.Tables(0).Rows(0)("Data"))
                            End If

                            ' FGetData is called even when LicFim is still empty; if it throws,
                            ' Result keeps Date.MaxValue.
                            Result = PP_Win.FGetData(LicFim)

                            ' A stored end date already in the past is replaced by Now, time
                            ' included, so callers never see a date earlier than the present.
                            If Now > Result Then Result = Now
                        Catch ex As Exception
                        End Try
                    End If
                End If
                DtSet.Clear()
            End Using

            Return Result
        End Get
        Set(value As Date)
            Dim LicFim As String = String.Empty
            Dim PP_Win As New Functions With {.Produto = Produto}
            Dim Campos(0) As Functions.Param

            ' The date is formatted with FSetData, the same format the key's date fields use, and
            ' then encrypted before storing.
            LicFim = PP_Win.FSetData(value)

            If Produto = "AWW" Then
                Campos(0).Campo = "CodDatAww"
            ElseIf Produto = "AWWE" Then
                Campos(0).Campo = "CodDatAwe"
            ElseIf Produto = "IWW" Then
                Campos(0).Campo = "CodDatMww"
            ElseIf Produto = "IWWE" Then
                Campos(0).Campo = "CodDatIwe"
            ElseIf Produto = "MWW" Then
                Campos(0).Campo = "CodDatIww"
            ElseIf Produto = "MWWE" Then
                Campos(0).Campo = "CodDatMwe"
            End If

            Campos(0).Tipo = DbType.String
            Campos(0).Valor = PP_Win.Encriptar(LicFim)
            PP_Win.BDActualizar("Options", Campos, "")
        End Set
    End Property

    ''' <summary>
    ''' Opens the LinkInstallOK target through the shell; any failure to start it is ignored.
    ''' </summary>
    Public Sub InstalacaoOK()
        Dim PP_Win As New Properties With {.Produto = Produto}

        Try
            System.Diagnostics.Process.Start(PP_Win.LinkInstallOK)
        Catch ex As Exception
        End Try
    End Sub
#Region "utilizadores WEB"
    ''' <summary>
    ''' Carrega os funcionarios com acesso ao MWW Web licenciado ou emprestado
    ''' </summary>
    Private Sub MwwWebCarregarAcesssos()
        ' Rebuilds Funcionarios from scratch. If the web license type is not Licenciado, the list
        ' is left empty.
        Dim SqlCmd As String = String.Empty
        Dim NomeEmpresa As String = String.Empty

        Dim PP_Win As New Functions With {.Produto = Produto}
        Dim PP_Lic As New PrdLicenciamento
        Dim PP_Prd As New Properties With {.Produto = Produto}

        Me.Funcionarios.Clear()

        ' The stored key is turned into a PrdLicenciamento whose web-license type, end dates and
        ' seat counts drive the checks below.
        PP_Lic = Me.VerificarLicenciamento(Me.ChaveLicenciamento)

        If PP_Lic.TipoLicTorneLinWeb = MwwWebAcesso.Lic.Licenciado Then
            SqlCmd = "SELECT CodFunCnr, CodMwwWeb FROM Funcionario WHERE NOT CodMwwWeb IS NULL AND CodMwwWeb <> '' "

            Using Dset As DataSet = PP_Win.BDSelect(SqlCmd)
                If Dset.Tables.Count <> 0 Then
                    Try
                        If Dset.Tables(0).Rows.Count <> 0 Then
                            ' The company name is fetched only when there are rows, because it is
                            ' needed only to rebuild the expected codes.
                            NomeEmpresa = PP_Prd.NomeEmpresa
                        End If

                        For Each DRow As DataRow In Dset.Tables(0).Rows
                            If Not DRow.IsNull("CodFunCnr") AndAlso DRow("CodFunCnr") <> "" Then
                                ' A stored code is valid only if it equals the encryption of
                                ' "employeeÿend date as dd-MM-yyyyÿcompany name". Changing the
                                ' employee code, the license end date or the company name
                                ' therefore invalidates codes already stored. The comparison
                                ' depends on Encriptar giving the same output for the same input.
                                If DRow("CodMwwWeb") = PP_Win.Encriptar(DRow("CodFunCnr") & "ÿ" & PP_Lic.DataLicFimTorneLinWeb.ToString("dd-MM-yyyy") & "ÿ" & NomeEmpresa) Then
                                    Dim PP_Web As New MwwWebAcesso With {.CodUtilizador = DRow("CodFunCnr"), .TipoLic = MwwWebAcesso.Lic.Licenciado, .DataFim = PP_Lic.DataLicFimTorneLinWeb}
                                    Funcionarios.Add(PP_Web)
                                ElseIf DRow("CodMwwWeb") = PP_Win.Encriptar(DRow("CodFunCnr") & "ÿ" & PP_Lic.DataLicFimTorneLinWebEmp.ToString("dd-MM-yyyy") & "ÿ" & NomeEmpresa) Then
                                    Dim PP_Web As New MwwWebAcesso With {.CodUtilizador = DRow("CodFunCnr"), .TipoLic = MwwWebAcesso.Lic.Emprestado, .DataFim = PP_Lic.DataLicFimTorneLinWebEmp}
                                    Funcionarios.Add(PP_Web)
                                End If
                            End If
                        Next
                    Catch ex As Exception
                        ' Any error during the scan discards everything loaded so far, rather than
                        ' keeping a partial list.
                        Me.Funcionarios.Clear()
                    End Try
                End If
                Dset.Clear()
            End Using
        End If
    End Sub
    ''' <summary>
    ''' Uses the same validation as MwwWebCarregarAcesssos but only counts matches. It returns 0
    ''' when the license is not Licenciado or when the scan throws.
    ''' </summary>
    Private ReadOnly Property MwwWebNumeroAcessos() As Integer
        Get
            Dim Result As Integer
            Dim SqlCmd As String = String.Empty
            Dim NomeEmpresa As String = String.Empty

            Dim PP_Win As New Functions With {.Produto = Produto}
            Dim PP_Lic As New PrdLicenciamento
            Dim PP_Prd As New Properties With {.Produto = Produto}

            Result = 0
            PP_Lic = Me.VerificarLicenciamento(Me.ChaveLicenciamento)

            If PP_Lic.TipoLicTorneLinWeb = MwwWebAcesso.Lic.Licenciado Then
                SqlCmd = "SELECT CodFunCnr, CodMwwWeb FROM Funcionario WHERE NOT CodMwwWeb IS NULL AND CodMwwWeb <> '' "

                Using Dset As DataSet = PP_Win.BDSelect(SqlCmd)
                    If Dset.Tables.Count <> 0 Then
                        Try
                            If Dset.Tables(0).Rows.Count <> 0 Then
                                NomeEmpresa = PP_Prd.NomeEmpresa
                            End If

                            For Each DRow As DataRow In Dset.Tables(0).Rows
                                If Not DRow.IsNull("CodFunCnr") AndAlso DRow("CodFunCnr") <> "" Then
                                    If DRow("CodMwwWeb") = PP_Win.Encriptar(DRow("CodFunCnr") & "ÿ" & PP_Lic.DataLicFimTorneLinWeb.ToString("dd-MM-yyyy") & "ÿ" & NomeEmpresa) Then
                                        Result += 1
                                    ElseIf PP_Lic.DataLicFimTorneLinWebEmp <> Nothing Then
                                        If DRow("CodMwwWeb") = PP_Win.Encriptar(DRow("CodFunCnr") & "ÿ" & PP_Lic.DataLicFimTorneLinWebEmp.ToString("dd-MM-yyyy") & "ÿ" & NomeEmpresa) Then
                                            Result += 1
                                        End If
                                    End If
                                End If
                            Next
                        Catch ex As Exception
                            Result = 0
                        End Try
                    End If
                    Dset.Clear()
                End Using
            End If

            Return Result
        End Get
    End Property
    Public Sub MwwWebActualizarAcessos()
        Dim SQLCmd As String = String.Empty
        Dim NomeEmpresa As String = String.Empty

        Dim PP_Win As New Functions With {.Produto = Produto}
        Dim PP_Lic As New PrdLicenciamento
        Dim PP_Prd As New Properties With {.Produto = Produto}
        Dim NovoCod As Integer = 1

        Dim Campos(1) As Functions.Param
        ' Before anything else, every employee's CodMwwWeb and NroMwwWeb is reset through an
        ' update with an empty condition; the valid codes are then rewritten from Funcionarios.
        Campos(0).Campo = "CodMwwWeb"
        Campos(0).Tipo = DbType.String
        Campos(0).Valor = ""

        Campos(1).Campo = "NroMwwWeb"
        Campos(1).Tipo = DbType.Double
        Campos(1).Valor = ""
        PP_Win.BDActualizar("Funcionario", Campos, "")

        PP_Lic = Me.VerificarLicenciamento(Me.ChaveLicenciamento)

        ' If the license is not Licenciado, the codes stay cleared and no employee keeps web
        ' access.
        If PP_Lic.TipoLicTorneLinWeb = MwwWebAcesso.Lic.Licenciado Then
            If Me.Funcionarios.Count <> 0 Then
                NomeEmpresa = PP_Prd.NomeEmpresa
            End If

            ' Seats are handed out in list order. For example, with 3 licensed seats and 2
            ' borrowed, positions 1–3 get codes tied to the licensed end date and positions 4–5
            ' get codes tied to the borrowed end date.
            For Each PP_Web As MwwWebAcesso In Me.Funcionarios
                If NovoCod <= PP_Lic.PostosTorneLinWeb Then
                    Campos(0).Valor = PP_Win.Encriptar(PP_Web.CodUtilizador & "ÿ" & PP_Lic.DataLicFimTorneLinWeb.ToString("dd-MM-yyyy") & "ÿ" & NomeEmpresa)
                ElseIf NovoCod > PP_Lic.PostosTorneLinWeb And NovoCod <= (PP_Lic.PostosTorneLinWeb + PP_Lic.PostosTorneLinWebEmp) Then
                    Campos(0).Valor = PP_Win.Encriptar(PP_Web.CodUtilizador & "ÿ" & PP_Lic.DataLicFimTorneLinWebEmp.ToString("dd-MM-yyyy") & "ÿ" & NomeEmpresa)
                End If

                Campos(1).Valor = NovoCod

                ' NovoCod advances only when the update succeeds, so a failed row uses no seat and
                ' NroMwwWeb stays consecutive across written rows.
                If PP_Win.BDActualizar("Funcionario", Campos, "CodFunCnr = '" & PP_Win.FixString(PP_Web.CodUtilizador) & "'") = True Then NovoCod += 1
            Next
        End If

        ' The list is emptied afterwards, so MwwWebCarregarAcesssos must run again before
        ' Funcionarios reflects the stored codes.
        Me.Funcionarios.Clear()
    End Sub
#End Region


    ''' <summary>
    ''' Mantém na nova chave o licenciamento dos modulos que existe na chave actual
    ''' </summary>
    Public Sub SubstituirLicenciamentoModulos(ByVal ChaveNova As String)
        ' Each of the six modules is handled the same way: find its triple in the current key,
        ' re-parse its date and re-emit the triple only if its flag is "2".
        Dim LicPedMan As String = String.Empty
        Dim LicPedCmp As String = String.Empty
        Dim LicPedMat As String = String.Empty
        Dim LicEnc As String = String.Empty
        Dim LicCrc As String = String.Empty
        Dim LicMaq As String = String.Empty

        Dim Chave As String = String.Empty
        Dim PP_Win As New Functions With {.Produto = Produto}
        Dim Data As Date = Nothing

        Try
            ' The stored key is re-read for each module because Chave is cut down while parsing.
            Chave = Me.ChaveLicenciamento
            If Chave.Contains("ÿPEDMANÿ") = True Then
                ' The offset 8 is the length of "ÿPEDMANÿ", so Chave now starts at the date. For
                ' example, "...ÿPEDMANÿDATEÿ2" leaves "DATEÿ2".
                Chave = Chave.Substring(Chave.IndexOf("ÿPEDMANÿ") + 8)
                If Chave.IndexOf("ÿ") <> -1 Then
                    Data = PP_Win.FGetData(Chave.Substring(0, Chave.IndexOf("ÿ"))).Date
                    Chave = Chave.Substring(Chave.IndexOf("ÿ") + 1)
                    ' The flag must be exactly "2" when it is the last field, or "2ÿ" when more
                    ' fields follow. Any other flag drops the module.
                    If Chave.Length = 1 Then
                        If Chave = "2" Then
                            LicPedMan = "ÿPEDMANÿ" & PP_Win.FSetData(Data) & "ÿ2"
                        End If
                    ElseIf Chave.StartsWith("2ÿ") Then
                        LicPedMan = "ÿPEDMANÿ" & PP_Win.FSetData(Data) & "ÿ2"
                    End If
                End If
            End If
        Catch ex As Exception
            ' A parse failure drops only this module; the blocks that follow still run.
            LicPedMan = ""
        End Try

        Try
            Chave = Me.ChaveLicenciamento
            If Chave.Contains("ÿPEDCMPÿ") = True Then
                Chave = Chave.Substring(Chave.IndexOf("ÿPEDCMPÿ") + 8)
                If Chave.IndexOf("ÿ") <> -1 Then
                    Data = PP_Win.FGetData(Chave.Substring(0, Chave.IndexOf("ÿ"))).Date
                    Chave = Chave.Substring(Chave.IndexOf("ÿ") + 1)
                    If Chave.Length = 1 Then
                        If Chave = "2" Then
                            LicPedCmp = "ÿPEDCMPÿ" & PP_Win.FSetData(Data) & "ÿ2"
                        End If
                    ElseIf Chave.StartsWith("2ÿ") Then
                        LicPedCmp = "ÿPEDCMPÿ" & PP_Win.FSetData(Data) & "ÿ2"
                    End If
                End If
            End If
        Catch ex As Exception
            LicPedCmp = ""
        End Try

        Try
            Chave = Me.ChaveLicenciamento
            If Chave.Contains("ÿPEDMATÿ") = True Then
                Chave = Chave.Substring(Chave.IndexOf("ÿPEDMATÿ") + 8)
                If Chave.IndexOf("ÿ") <> -1 Then
                    Data = PP_Win.FGetData(Chave.Substring(0, Chave.IndexOf("ÿ"))).Date
                    Chave = Chave.Substring(Chave.IndexOf("ÿ") + 1)
                    If Chave.Length = 1 Then
                        If Chave = "2" Then
                            LicPedMat = "ÿPEDMATÿ" & PP_Win.FSetData(Data) & "ÿ2"
                        End If
                    ElseIf Chave.StartsWith("2ÿ") Then
                        LicPedMat = "ÿPEDMATÿ" & PP_Win.FSetData(Data) & "ÿ2"
                    End If
                End If
            End If
        Catch ex As Exception
            LicPedMat = ""
        End Try

        Try
            Chave = Me.ChaveLicenciamento
            If Chave.Contains("ÿMATSÿ") = True Then
                ' The offset 6 is the length of "ÿMATSÿ", as it is for ENCS and CORC below.
                Chave = Chave.Substring(Chave.IndexOf("ÿMATSÿ") + 6)
                If Chave.IndexOf("ÿ") <> -1 Then
                    Data = PP_Win.FGetData(Chave.Substring(0, Chave.IndexOf("ÿ"))).Date
                    Chave = Chave.Substring(Chave.IndexOf("ÿ") + 1)
                    If Chave.Length = 1 Then
                        If Chave = "2" Then
                            LicMaq = "ÿMATSÿ" & PP_Win.FSetData(Data) & "ÿ2"
                        End If
                    ElseIf Chave.StartsWith("2ÿ") Then
                        LicMaq = "ÿMATSÿ" & PP_Win.FSetData(Data) & "ÿ2"
                    End If
                End If
            End If
        Catch ex As Exception
            LicMaq = ""
        End Try

        Try
            Chave = Me.ChaveLicenciamento
            If Chave.Contains("ÿENCSÿ") = True Then
                Chave = Chave.Substring(Chave.IndexOf("ÿENCSÿ") + 6)
                If Chave.IndexOf("ÿ") <> -1 Then
                    Data = PP_Win.FGetData(Chave.Substring(0, Chave.IndexOf("ÿ"))).Date
                    Chave = Chave.Substring(Chave.IndexOf("ÿ") + 1)
                    If Chave.Length = 1 Then
                        If Chave = "2" Then
                            LicEnc = "ÿENCSÿ" & PP_Win.FSetData(Data) & "ÿ2"
                        End If
                    ElseIf Chave.StartsWith("2ÿ") Then
                        LicEnc = "ÿENCSÿ" & PP_Win.FSetData(Data) & "ÿ2"
                    End If
                End If
            End If
        Catch ex As Exception
            LicEnc = ""
        End Try

        Try
            Chave = Me.ChaveLicenciamento
            If Chave.Contains("ÿCORCÿ") = True Then

                Chave = Chave.Substring(Chave.IndexOf("ÿCORCÿ") + 6)
                If Chave.IndexOf("ÿ") <> -1 Then
                    Data = PP_Win.FGetData(Chave.Substring(0, Chave.IndexOf("ÿ"))).Date
                    Chave = Chave.Substring(Chave.IndexOf("ÿ") + 1)

                    If Chave.Length = 1 Then
                        If Chave = "2" Then
                            LicCrc = "ÿCORCÿ" & PP_Win.FSetData(Data) & "ÿ2"
                        End If
                    ElseIf Chave.StartsWith("2ÿ") Then
                        LicCrc = "ÿCORCÿ" & PP_Win.FSetData(Data) & "ÿ2"
                    End If
                End If
            End If
        Catch ex As Exception
            LicCrc = ""
        End Try

        ' An old triple is appended only when the new key lacks that module, so the new key's own
        ' triple, date and flag take precedence.
        If ChaveNova.Contains("ÿPEDMANÿ") = False And LicPedMan <> "" Then
            ChaveNova += LicPedMan
        End If
        If ChaveNova.Contains("ÿPEDCMPÿ") = False And LicPedCmp <> "" Then
            ChaveNova += LicPedCmp
        End If
        If ChaveNova.Contains("ÿPEDMATÿ") = False And LicPedMat <> "" Then
            ChaveNova += LicPedMat
        End If
        If ChaveNova.Contains("ÿMATSÿ") = False And LicMaq <> "" Then
            ChaveNova += LicMaq
        End If
        If ChaveNova.Contains("ÿENCSÿ") = False And LicEnc <> "" Then
            ChaveNova += LicEnc
        End If
        If ChaveNova.Contains("ÿCORCÿ") = False And LicCrc <> "" Then
            ChaveNova += LicCrc
        End If

        ' Saving through the setter also rewrites the company columns from the new key's first
        ' field.
        Me.ChaveLicenciamento = ChaveNova
    End Sub

End Class
