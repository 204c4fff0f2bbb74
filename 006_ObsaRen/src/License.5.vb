' Turns a licence key whose fields are separated by the character "ÿ" (Chr(255)) into a
' PrdLicenciamento record for the product held in Produto. VerificarLicenciamento first fills the
' record with defaults. It then cuts the main fields (entity, version, seat count, licence date,
' licence type and end date) off the front of the key one at a time, following the demo or normal
' layout of that product. For AWW, IWW and MWW it next looks up tagged add-on sections such as
' ÿPEDCMPÿ or ÿSATÿ in what is left of the key; for the E products only an ÿOBJÿ section is read.
' It finally sets the database type from an ÿSQL marker and, for SQL keys without the TorneLinWeb
' add-on, switches two web options off through Functions.
#Region " Imports "

Imports ObsaRen.Functions
Imports System.DirectoryServices.AccountManagement

#End Region

Partial Public Class License

#Region " Funcções "

#Region " Funcções Publicas "

        ''' <summary>
        ''' Parses ChaveLic against the layout of the current Produto and returns a new
        ''' PrdLicenciamento on every call. Fields that are absent or fail a check keep the defaults
        ''' set below, so a caller tells a rejected key from a good one only by the values, chiefly
        ''' TipoLic. ChaveLic is passed ByVal, so cutting it down while parsing leaves the caller's
        ''' string unchanged. For the six known products it must not be Nothing, because its string
        ''' methods are called on it directly. No date is compared with today here, and the method
        ''' may update the WebOpcoes table before returning.
        ''' </summary>
        Public Function VerificarLicenciamento(ByVal ChaveLic As String) As PrdLicenciamento

            ' Each add-on section gets its own holder, filled with the text after its tag and then
            ' trimmed field by field. ChaveLic is never cut by those sections, so all of them
            ' search the same text. ParamMwwBlic serves the ÿMATSÿ section, ParamPosto the ÿPEMPÿ
            ' seat count and ParamTORNELINWEB the TorneLinWeb seat counts.
            Dim ParamCOrc As String = String.Empty
            Dim ParamEncs As String = String.Empty
            Dim ParamImport As String = String.Empty
            Dim ParamMails As String = String.Empty
            Dim ParamTORNELINWEB As String = String.Empty
            Dim ParamMwwBlic As String = String.Empty
            Dim ParamPedCmp As String = String.Empty
            Dim ParamPedMan As String = String.Empty
            Dim ParamPedManWeb As String = String.Empty
            Dim ParamPedMat As String = String.Empty
            Dim ParamPosto As String = String.Empty
            Dim ParamQuicks As String = String.Empty
            Dim ParamReports As String = String.Empty
            Dim ParamSLA As String = String.Empty
            Dim ParamSAT As String = String.Empty

            ' Fn is built with the same Produto as this License; every LoadString, FGetData and
            ' BDActualizar call below goes through this one instance.
            Dim Fn As New Functions With {.Produto = Produto}
            Dim PrdLic As New PrdLicenciamento
            ' Temp is scratch space shared by all branches. In the main parsing and the add-on end
            ' dates it holds the field just cut off (a seat count or date text); in the
            ' TorneLinWeb and PEMP sections it holds the running remainder.
            Dim Temp As String = String.Empty

            ' Defaults returned for anything the key does not supply: Entidade from resource
            ' F1426, 100 objects, no seats of any kind, a JET database, every licence type NONE
            ' and SAT off. Date fields are not set here and keep whatever a new PrdLicenciamento
            ' starts with.
            With PrdLic
                .Entidade = Fn.LoadString("F1426")
                ' Stays 100 unless an E product key carries an ÿOBJÿ section whose value is
                ' exactly 250.
                .Objectos = 100
                .Postos = 0
                .PostosEmp = 0
                .PostosTorneLinWeb = 0
                .PostosTorneLinWebEmp = 0
                ' TipoBD is assigned again after the Select Case from the ÿSQL test, which sets it
                ' in both outcomes, so this starting value is always overwritten.
                .TipoBD = "JET"
                .TipoLic = TipoLic.NONE
                .TipoLicCOrc = TipoLic.NONE
                .TipoLicMats = TipoLic.NONE
                .TipoLicPedCmp = TipoLic.NONE
                .TipoLicPedMan = TipoLic.NONE
                .TipoLicPedMat = TipoLic.NONE
                .TipoLicEncs = TipoLic.NONE
                .TipoLicImport = TipoLic.NONE
                .TipoLicMails = TipoLic.NONE
                .TipoLicQuicks = TipoLic.NONE
                .TipoLicReports = TipoLic.NONE
                .TipoLicPedManWeb = TipoLic.NONE
                .TipoLicTorneLinWeb = TipoLic.NONE
                .TipoLicQuicks = TipoLic.NONE
                .TipoLicSLA = TipoLic.NONE
                .SAT = False
            End With

            ' Produto picks the key layout. Each of the six products has a demo branch for keys
            ' starting with SCMGDEMO and a normal branch for all other keys. Any other Produto
            ' skips main parsing, so ChaveLic stays whole for the ÿOBJÿ, add-on and ÿSQL searches
            ' further down. Every branch only cuts from the front of ChaveLic, so whatever follows
            ' the last field read is what those later searches see.
            Select Case Produto
                Case "AWW"

                    '*** Licença de DEMO
                    '"SCMGDEMO" & Chr(255) & "EMPRESA" & Chr(255) & "AWW" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                    If ChaveLic.Trim.ToUpper.StartsWith("SCMGDEMO") Then

                        ' The SCMGDEMO test ignores case and outer spaces, yet the fields below
                        ' are cut from the untrimmed key. A demo key with no ÿ at all returns the
                        ' defaults unchanged.
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            With PrdLic
                                ' Demo keys never take a licensee name from the key; Entidade is
                                ' set to the same resource text used as the default.
                                .Entidade = Fn.LoadString("F1426")
                            End With
                            ' Dropping a field works the same way throughout: IndexOf gives the
                            ' position of the first ÿ, and Substring(pos + 1) keeps what follows
                            ' it. For example, "SCMGDEMOÿAWWÿ7ÿ10ÿD1ÿ2" becomes "AWWÿ7ÿ10ÿD1ÿ2".
                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            ' The field right after the demo prefix must be exactly AWW. Because
                            ' the test includes the ÿ, an AWWE key such as "AWWEÿ7ÿ..." fails
                            ' here: its fourth character is E, not the separator. On failure, only
                            ' Entidade has been touched.
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("AWWÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    ' The version is the text before the next ÿ, kept as a string
                                    ' with no format check. In the example it is "7", which leaves
                                    ' "10ÿD1ÿ2".
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        ' The seat field must pass IsNumeric. "10" does; a
                                        ' non-numeric field stops parsing with Versao already set
                                        ' and Postos still 0.
                                        If IsNumeric(Temp) Then
                                            ' Postos is assigned the string through implicit
                                            ' conversion, so "10" is stored as the number 10.
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                ' The licence date text ("D1" in the example) goes
                                                ' through Fn.FGetData, and only its Date part is
                                                ' kept, which drops any time of day. What remains,
                                                ' "2", is the licence type field.
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                ' Only a type starting with 2 makes a demo licence.
                                                ' Any other value leaves TipoLic NONE, although
                                                ' Versao, Postos and DataLic are already filled.
                                                ' Nothing after the type digit is cut, so tags that
                                                ' follow it stay in ChaveLic for the later searches.
                                                If ChaveLic.StartsWith("2") Then
                                                    With PrdLic
                                                        .TipoLic = TipoLic.TRYIT
                                                        ' AWW demo licences end 30 calendar days after
                                                        ' DataLic; a licence dated the 1st of a 31-day month
                                                        ' ends on the 31st.
                                                        .DataLicFim = .DataLic.AddDays(30)
                                                    End With
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else

                        '*** Licença Normal
                        '"Empresa" & Chr(255) & "AWW" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            ' In a normal key the first field is the licensee name, and it
                            ' replaces the default Entidade. For the example
                            ' "EmpresaÿAWWÿ5ÿ10ÿD1ÿ0ÿ1ÿD2", Entidade becomes "Empresa" and
                            ' "AWWÿ5ÿ10ÿD1ÿ0ÿ1ÿD2" remains.
                            PrdLic.Entidade = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            ' The product field must be AWW followed by ÿ. Once it is dropped, the
                            ' example leaves "5ÿ10ÿD1ÿ0ÿ1ÿD2": Versao "5", then Postos 10, then
                            ' DataLic from "D1".
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("AWWÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        If IsNumeric(Temp) Then
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                ' After the licence date is cut, ChaveLic starts
                                                ' with the type field; in the example it is
                                                ' "0ÿ1ÿD2".
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                ' Normal keys know two types: 0 is USEIT, which
                                                ' carries an end date, and 1 is KEEPIT, which
                                                ' carries none. Any other value, including the 2
                                                ' used by demo keys, leaves TipoLic NONE.
                                                If ChaveLic.StartsWith("0") Then

                                                    With PrdLic
                                                        .TipoLic = TipoLic.USEIT
                                                        ' The type field is dropped, and the next field must
                                                        ' begin with a digit from 0 to 4. That field is only
                                                        ' checked, never stored. In the example, "0ÿ1ÿD2"
                                                        ' becomes "1ÿD2", which passes.
                                                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                            If ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("1") Or ChaveLic.StartsWith("2") Or ChaveLic.StartsWith("3") Or ChaveLic.StartsWith("4") Then
                                                                ' Dropping the checked field leaves the end date,
                                                                ' which may be the last field. The next lines take
                                                                ' the text up to a further ÿ if there is one, and
                                                                ' the whole remainder otherwise; in the example that
                                                                ' is "D2".
                                                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                                    Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                                                Else
                                                                    Temp = ChaveLic
                                                                End If
                                                                ' DataLicFim is set only on this path. A USEIT key
                                                                ' with no field after the type, or with one that
                                                                ' does not start with 0 to 4, returns TipoLic USEIT
                                                                ' and an unchanged DataLicFim.
                                                                .DataLicFim = Fn.FGetData(Temp).Date
                                                            End If
                                                        End If
                                                    End With


                                                ElseIf ChaveLic.StartsWith("1") Then
                                                    ' KEEPIT reads nothing more from the main fields, so
                                                    ' the rest of ChaveLic after the type digit is left
                                                    ' for the tag searches.
                                                    PrdLic.TipoLic = TipoLic.KEEPIT
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                ' AWWE keys use the AWW layout with AWWE as the product field; only the length of
                ' the demo licence differs.
                Case "AWWE"

                    '*** Licença de DEMO
                    '"SCMGDEMO" & Chr(255) & "EMPRESA" & Chr(255) & "AWWE" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                    If ChaveLic.Trim.ToUpper.StartsWith("SCMGDEMO") Then
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            With PrdLic
                                .Entidade = Fn.LoadString("F1426")
                            End With
                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            ' This test requires "AWWEÿ", so an AWW key ("AWWÿ...") is refused
                            ' here, just as an AWWE key is refused under AWW.
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("AWWEÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        If IsNumeric(Temp) Then
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                If ChaveLic.StartsWith("2") Then
                                                    With PrdLic
                                                        .TipoLic = TipoLic.TRYIT
                                                        ' E demo licences last one year instead of 30 days.
                                                        ' AddYears(1) keeps the day and month, except that
                                                        ' 29 February falls back to 28 February when the
                                                        ' following year is not a leap year.
                                                        .DataLicFim = .DataLic.AddYears(1)
                                                    End With
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else

                        '*** Licença Normal
                        '"Empresa" & Chr(255) & "AWWE" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            ' As under AWW, a normal key supplies the licensee name; only the
                            ' product field expected next is different.
                            PrdLic.Entidade = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("AWWEÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        If IsNumeric(Temp) Then
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                ' The licence date is read with Fn.FGetData before
                                                ' the type is known. DataLic is therefore filled
                                                ' even when the type turns out to be unrecognised
                                                ' and TipoLic stays NONE.
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                If ChaveLic.StartsWith("0") Then
                                                    With PrdLic
                                                        .TipoLic = TipoLic.USEIT
                                                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                            ' A field after the type that begins with 0 to 4 is
                                                            ' needed before the end date is read. "0ÿ4ÿD2" gives
                                                            ' USEIT ending D2, while "0ÿ5ÿD2" gives USEIT with
                                                            ' no end date set.
                                                            If ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("1") Or ChaveLic.StartsWith("2") Or ChaveLic.StartsWith("3") Or ChaveLic.StartsWith("4") Then
                                                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                                    Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                                                Else
                                                                    ' This branch is reached only when no ÿ follows, so
                                                                    ' the remainder is the date text alone and the key
                                                                    ' ends with it.
                                                                    Temp = ChaveLic
                                                                End If
                                                                .DataLicFim = Fn.FGetData(Temp).Date
                                                            End If
                                                        End If
                                                    End With


                                                ElseIf ChaveLic.StartsWith("1") Then
                                                    ' A KEEPIT AWWE key has no end date, so DataLicFim
                                                    ' keeps its initial value.
                                                    PrdLic.TipoLic = TipoLic.KEEPIT
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                ' IWW keys differ from the other five products: neither the demo nor the normal
                ' layout has a product field, so the version follows the first field directly.
                Case "IWW"

                    '*** Licença de DEMO
                    '"SCMGDEMO" & Chr(255) & "EMPRESA" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                    If ChaveLic.Trim.ToUpper.StartsWith("SCMGDEMO") Then
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            With PrdLic
                                .Entidade = Fn.LoadString("F1426")
                            End With
                            ' Example "SCMGDEMOÿ7ÿ10ÿD1ÿ2": dropping the prefix leaves
                            ' "7ÿ10ÿD1ÿ2", and the next field is read as the version straight
                            ' away.
                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                    If IsNumeric(Temp) Then
                                        PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                                            Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            ' Traced through, the example gives Versao "7", Postos
                                            ' 10 and DataLic from D1. Because the type is 2, it
                                            ' becomes a TRYIT licence ending 30 days after
                                            ' DataLic.
                                            If ChaveLic.StartsWith("2") Then
                                                With PrdLic
                                                    .TipoLic = TipoLic.TRYIT
                                                    .DataLicFim = .DataLic.AddDays(30)
                                                End With
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else

                        '*** Licença Normal
                        '"Empresa" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            ' A normal IWW key has the shape "Empresaÿversionÿseatsÿdateÿtype..."
                            ' with no product field. Nothing here ties the key to IWW beyond its
                            ' field order.
                            PrdLic.Entidade = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                    If IsNumeric(Temp) Then
                                        PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                                            Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            ' IWW shares the type rules of AWW.
                                            ' "Empresaÿ5ÿ10ÿD1ÿ1" gives KEEPIT with Entidade
                                            ' "Empresa", Versao "5", Postos 10 and DataLic from
                                            ' D1.
                                            If ChaveLic.StartsWith("0") Then
                                                With PrdLic
                                                    .TipoLic = TipoLic.USEIT
                                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                        ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                        If ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("1") Or ChaveLic.StartsWith("2") Or ChaveLic.StartsWith("3") Or ChaveLic.StartsWith("4") Then
                                                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                            ' When another ÿ follows the end date, only the text
                                                            ' before it is the date. ChaveLic itself is not cut
                                                            ' past the date, so any tags after it remain visible
                                                            ' to the add-on searches.
                                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                                            Else
                                                                Temp = ChaveLic
                                                            End If
                                                            .DataLicFim = Fn.FGetData(Temp).Date
                                                        End If
                                                    End If
                                                End With


                                            ElseIf ChaveLic.StartsWith("1") Then
                                                PrdLic.TipoLic = TipoLic.KEEPIT
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                ' Unlike IWW, IWWE carries the product field IWWE in both layouts, and its demo
                ' lasts one year.
                Case "IWWE"

                    '*** Licença de DEMO
                    '"SCMGDEMO" & Chr(255) & "EMPRESA" & Chr(255) & "IWWE" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                    If ChaveLic.Trim.ToUpper.StartsWith("SCMGDEMO") Then
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            With PrdLic
                                .Entidade = Fn.LoadString("F1426")
                            End With
                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            ' The demo prefix is dropped, then "IWWEÿ" is required. An IWW-style
                            ' key with the version in this position is refused, leaving only the
                            ' default Entidade.
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("IWWEÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        If IsNumeric(Temp) Then
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                If ChaveLic.StartsWith("2") Then
                                                    With PrdLic
                                                        .TipoLic = TipoLic.TRYIT
                                                        .DataLicFim = .DataLic.AddYears(1)
                                                    End With
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else

                        '*** Licença Normal
                        '"Empresa" & Chr(255) & "IWWE" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            PrdLic.Entidade = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            ' Normal IWWE keys must name IWWE as the second field.
                            ' "EmpresaÿIWWEÿ5ÿ10ÿD1ÿ0ÿ2ÿD2" parses to Versao "5", Postos 10 and
                            ' USEIT ending D2, since the checked field "2" lies within 0 to 4.
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("IWWEÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        If IsNumeric(Temp) Then
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                If ChaveLic.StartsWith("0") Then
                                                    With PrdLic
                                                        .TipoLic = TipoLic.USEIT
                                                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                            If ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("1") Or ChaveLic.StartsWith("2") Or ChaveLic.StartsWith("3") Or ChaveLic.StartsWith("4") Then
                                                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                                    Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                                                Else
                                                                    Temp = ChaveLic
                                                                End If
                                                                .DataLicFim = Fn.FGetData(Temp).Date
                                                            End If
                                                        End If
                                                    End With


                                                ElseIf ChaveLic.StartsWith("1") Then
                                                    ' A KEEPIT IWWE key ends main parsing at the type
                                                    ' field, with no end date read.
                                                    PrdLic.TipoLic = TipoLic.KEEPIT
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                ' MWW follows the AWW layout with MWW as the product field and a 30-day demo.
                Case "MWW"

                    '*** Licença de DEMO
                    '"SCMGDEMO" & Chr(255) & "EMPRESA" & Chr(255) & "MWW" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                    If ChaveLic.Trim.ToUpper.StartsWith("SCMGDEMO") Then
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            With PrdLic
                                .Entidade = Fn.LoadString("F1426")
                            End With
                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            ' StartsWith("MWWÿ") also rejects MWWE keys, because the fourth
                            ' character must be the separator.
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("MWWÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        If IsNumeric(Temp) Then
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                If ChaveLic.StartsWith("2") Then
                                                    With PrdLic
                                                        .TipoLic = TipoLic.TRYIT
                                                        ' MWW demo keys get a DataLicFim 30 days after
                                                        ' DataLic, the same rule as the AWW and IWW demos.
                                                        .DataLicFim = .DataLic.AddDays(30)
                                                    End With
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else

                        '*** Licença Normal
                        '"Empresa" & Chr(255) & "MWW" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            PrdLic.Entidade = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            ' For MWW the main fields parse as in AWW. MWW is also one of the
                            ' three products whose add-on sections are read after the Select Case.
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("MWWÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        If IsNumeric(Temp) Then
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                If ChaveLic.StartsWith("0") Then
                                                    With PrdLic
                                                        .TipoLic = TipoLic.USEIT
                                                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                            If ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("1") Or ChaveLic.StartsWith("2") Or ChaveLic.StartsWith("3") Or ChaveLic.StartsWith("4") Then
                                                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                                    Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                                                Else
                                                                    Temp = ChaveLic
                                                                End If
                                                                ' The end date text goes through Fn.FGetData, and
                                                                ' .Date drops any time part, matching how DataLic
                                                                ' was stored.
                                                                .DataLicFim = Fn.FGetData(Temp).Date
                                                            End If
                                                        End If
                                                    End With

                                                ElseIf ChaveLic.StartsWith("1") Then
                                                    ' A KEEPIT MWW licence leaves DataLicFim unset.
                                                    PrdLic.TipoLic = TipoLic.KEEPIT
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If

                ' MWWE uses the AWWE layout with MWWE as the product field and a one-year demo.
                Case "MWWE"

                    '*** Licença de DEMO
                    '"SCMGDEMO" & Chr(255) & "EMPRESA" & Chr(255) & "MWWE" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                    If ChaveLic.Trim.ToUpper.StartsWith("SCMGDEMO") Then
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            With PrdLic
                                .Entidade = Fn.LoadString("F1426")
                            End With
                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            ' "MWWEÿ" must follow the demo prefix; a plain MWW key fails here,
                            ' with only Entidade set.
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("MWWEÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        If IsNumeric(Temp) Then
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                If ChaveLic.StartsWith("2") Then
                                                    With PrdLic
                                                        .TipoLic = TipoLic.TRYIT
                                                        ' A one-year demo, as for AWWE and IWWE.
                                                        .DataLicFim = .DataLic.AddYears(1)
                                                    End With
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Else

                        '*** Licença Normal
                        '"Empresa" & Chr(255) & "MWWE" & Chr(255) & "VERSÃO" & Chr(255) & "POSTOS" & Chr(255) & "DATA LICENCIADA" & Chr(255) & "TIPO LICENCIAMENTO"
                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                            PrdLic.Entidade = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                            ' The normal MWWE layout matches the other E products; a mismatched
                            ' product field leaves everything but Entidade at its default.
                            If ChaveLic.IndexOf("ÿ") <> -1 AndAlso ChaveLic.StartsWith("MWWEÿ") Then
                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                    PrdLic.Versao = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                    If ChaveLic.IndexOf("ÿ") <> -1 Then
                                        Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                        If IsNumeric(Temp) Then
                                            PrdLic.Postos = Temp : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                            If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ")) : PrdLic.DataLic = Fn.FGetData(Temp).Date : ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                If ChaveLic.StartsWith("0") Then
                                                    With PrdLic
                                                        .TipoLic = TipoLic.USEIT
                                                        If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                            ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                            ' The same 0-to-4 check as the other normal keys;
                                                            ' any failure leaves the USEIT type without an end
                                                            ' date.
                                                            If ChaveLic.StartsWith("0") Or ChaveLic.StartsWith("1") Or ChaveLic.StartsWith("2") Or ChaveLic.StartsWith("3") Or ChaveLic.StartsWith("4") Then
                                                                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿ") + 1)
                                                                If ChaveLic.IndexOf("ÿ") <> -1 Then
                                                                    Temp = ChaveLic.Substring(0, ChaveLic.IndexOf("ÿ"))
                                                                Else
                                                                    Temp = ChaveLic
                                                                End If
                                                                .DataLicFim = Fn.FGetData(Temp).Date
                                                            End If
                                                        End If
                                                    End With

                                                ElseIf ChaveLic.StartsWith("1") Then
                                                    ' KEEPIT, with no end date, as in every normal
                                                    ' layout.
                                                    PrdLic.TipoLic = TipoLic.KEEPIT
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
            End Select

            '*** Número de Objectos
            '"Empresa"..."ÿOBJÿ"..."Objectos"
            If (Produto = "AWWE" Or Produto = "IWWE" Or Produto = "MWWE") AndAlso ChaveLic.Contains("ÿOBJÿ") Then
                ' Only the E products read an object count. ChaveLic is cut to everything after
                ' the first ÿOBJÿ (5 characters), so the rest of the key must be the count alone:
                ' "ÿOBJÿ250" gives 250, while "ÿOBJÿ250ÿSQL" is not numeric and keeps 100. Because
                ' ChaveLic itself is cut, the ÿSQL test further down sees only what followed this
                ' tag.
                ChaveLic = ChaveLic.Substring(ChaveLic.IndexOf("ÿOBJÿ") + 5)
                If IsNumeric(ChaveLic) Then
                    ' Only the exact value 250 is taken; any other number leaves the default of
                    ' 100.
                    If CInt(ChaveLic) = 250 Then PrdLic.Objectos = ChaveLic
                End If
            End If

            ' The add-on sections below exist only for AWW, IWW and MWW. Each one searches the
            ' text left after main parsing for its own tag and works on a private copy of what
            ' follows it. ChaveLic is not changed here, so the sections can be read in any order.
            ' If a tag appears twice, IndexOf uses the first.
            If (Produto = "AWW" Or Produto = "IWW" Or Produto = "MWW") Then

                '*** "Empresa"..."ÿPEDCMPÿ"..."DataLicPedCmp"...
                If ChaveLic.Contains("ÿPEDCMPÿ") Then
                    ' Section layout after the tag: start date, type digit, then, for types 0 and
                    ' 3, a field starting with 0 to 4 and an end date. "ÿPEDCMPÿ" is 8 characters,
                    ' so +8 lands on the start date. For example, "ÿPEDCMPÿD1ÿ0ÿ2ÿD2ÿ" sets
                    ' DataLicPedCmp D1, TipoLicPedCmp USEIT and DataLicFimPedCmp D2.
                    ParamPedCmp = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEDCMPÿ") + 8)
                    If ParamPedCmp.IndexOf("ÿ") <> -1 Then
                        ' The start date is stored whenever at least one ÿ follows the tag's text,
                        ' even if the type digit after it is not recognised.
                        PrdLic.DataLicPedCmp = Fn.FGetData(ParamPedCmp.Substring(0, ParamPedCmp.IndexOf("ÿ"))).Date
                        ParamPedCmp = ParamPedCmp.Substring(ParamPedCmp.IndexOf("ÿ") + 1)
                        ' 0 is USEIT, 1 KEEPIT, 2 TRYIT and 3 EMPRESTADO. Only 0 and 3 read an end
                        ' date, and any other leading character leaves TipoLicPedCmp NONE.
                        If ParamPedCmp.StartsWith("0") Then
                            PrdLic.TipoLicPedCmp = TipoLic.USEIT
                            If ParamPedCmp.IndexOf("ÿ") <> -1 Then
                                ParamPedCmp = ParamPedCmp.Substring(ParamPedCmp.IndexOf("ÿ") + 1)
                                ' Unlike the main key, the 0-to-4 field must also be followed by
                                ' another ÿ. A section ending in "ÿ0ÿ2" therefore sets USEIT but
                                ' no end date.
                                If ParamPedCmp.IndexOf("ÿ") <> -1 AndAlso (ParamPedCmp.StartsWith("0") Or ParamPedCmp.StartsWith("1") Or ParamPedCmp.StartsWith("2") Or ParamPedCmp.StartsWith("3") Or ParamPedCmp.StartsWith("4")) Then
                                    ParamPedCmp = ParamPedCmp.Substring(ParamPedCmp.IndexOf("ÿ") + 1)
                                    If ParamPedCmp.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamPedCmp.Substring(0, ParamPedCmp.IndexOf("ÿ"))
                                    Else
                                        ' When no further ÿ follows, the end date is the rest of
                                        ' the text, so this section can come last in the key.
                                        Temp = ParamPedCmp
                                    End If
                                    PrdLic.DataLicFimPedCmp = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamPedCmp.StartsWith("1") Then
                            ' KEEPIT and TRYIT sections stop after the type. A TRYIT add-on gets
                            ' no computed end date, unlike a TRYIT main demo licence.
                            PrdLic.TipoLicPedCmp = TipoLic.KEEPIT
                        ElseIf ParamPedCmp.StartsWith("2") Then
                            PrdLic.TipoLicPedCmp = TipoLic.TRYIT
                        ElseIf ParamPedCmp.StartsWith("3") Then
                            ' EMPRESTADO reads its end date exactly as USEIT does, into the same
                            ' DataLicFimPedCmp field.
                            PrdLic.TipoLicPedCmp = TipoLic.EMPRESTADO
                            If ParamPedCmp.IndexOf("ÿ") <> -1 Then
                                ParamPedCmp = ParamPedCmp.Substring(ParamPedCmp.IndexOf("ÿ") + 1)
                                If ParamPedCmp.IndexOf("ÿ") <> -1 AndAlso (ParamPedCmp.StartsWith("0") Or ParamPedCmp.StartsWith("1") Or ParamPedCmp.StartsWith("2") Or ParamPedCmp.StartsWith("3") Or ParamPedCmp.StartsWith("4")) Then
                                    ParamPedCmp = ParamPedCmp.Substring(ParamPedCmp.IndexOf("ÿ") + 1)
                                    If ParamPedCmp.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamPedCmp.Substring(0, ParamPedCmp.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamPedCmp
                                    End If
                                    PrdLic.DataLicFimPedCmp = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿPEDMANÿ") Then
                    ' Same layout as PEDCMP, with an 8-character tag. The search text includes the
                    ' closing ÿ, so a ÿPEDMANWEBÿ section does not match here; it has its own
                    ' block further down.
                    ParamPedMan = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEDMANÿ") + 8)
                    If ParamPedMan.IndexOf("ÿ") <> -1 Then
                        PrdLic.DataLicPedMan = Fn.FGetData(ParamPedMan.Substring(0, ParamPedMan.IndexOf("ÿ"))).Date
                        ParamPedMan = ParamPedMan.Substring(ParamPedMan.IndexOf("ÿ") + 1)
                        If ParamPedMan.StartsWith("0") Then
                            PrdLic.TipoLicPedMan = TipoLic.USEIT
                            If ParamPedMan.IndexOf("ÿ") <> -1 Then
                                ParamPedMan = ParamPedMan.Substring(ParamPedMan.IndexOf("ÿ") + 1)
                                If ParamPedMan.IndexOf("ÿ") <> -1 AndAlso (ParamPedMan.StartsWith("0") Or ParamPedMan.StartsWith("1") Or ParamPedMan.StartsWith("2") Or ParamPedMan.StartsWith("3") Or ParamPedMan.StartsWith("4")) Then
                                    ParamPedMan = ParamPedMan.Substring(ParamPedMan.IndexOf("ÿ") + 1)
                                    If ParamPedMan.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamPedMan.Substring(0, ParamPedMan.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamPedMan
                                    End If
                                    PrdLic.DataLicFimPedMan = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamPedMan.StartsWith("1") Then
                            PrdLic.TipoLicPedMan = TipoLic.KEEPIT
                        ElseIf ParamPedMan.StartsWith("2") Then
                            PrdLic.TipoLicPedMan = TipoLic.TRYIT
                        ElseIf ParamPedMan.StartsWith("3") Then
                            ' An EMPRESTADO PEDMAN section needs the same 0-to-4 field and
                            ' trailing ÿ before DataLicFimPedMan is read.
                            PrdLic.TipoLicPedMan = TipoLic.EMPRESTADO
                            If ParamPedMan.IndexOf("ÿ") <> -1 Then
                                ParamPedMan = ParamPedMan.Substring(ParamPedMan.IndexOf("ÿ") + 1)
                                If ParamPedMan.IndexOf("ÿ") <> -1 AndAlso (ParamPedMan.StartsWith("0") Or ParamPedMan.StartsWith("1") Or ParamPedMan.StartsWith("2") Or ParamPedMan.StartsWith("3") Or ParamPedMan.StartsWith("4")) Then
                                    ParamPedMan = ParamPedMan.Substring(ParamPedMan.IndexOf("ÿ") + 1)
                                    If ParamPedMan.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamPedMan.Substring(0, ParamPedMan.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamPedMan
                                    End If
                                    PrdLic.DataLicFimPedMan = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿPEDMATÿ") Then
                    ' Same layout again, with an 8-character tag; the results go to the PedMat
                    ' fields.
                    ParamPedMat = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEDMATÿ") + 8)
                    If ParamPedMat.IndexOf("ÿ") <> -1 Then
                        PrdLic.DataLicPedMat = Fn.FGetData(ParamPedMat.Substring(0, ParamPedMat.IndexOf("ÿ"))).Date
                        ParamPedMat = ParamPedMat.Substring(ParamPedMat.IndexOf("ÿ") + 1)
                        If ParamPedMat.StartsWith("0") Then
                            PrdLic.TipoLicPedMat = TipoLic.USEIT
                            If ParamPedMat.IndexOf("ÿ") <> -1 Then
                                ParamPedMat = ParamPedMat.Substring(ParamPedMat.IndexOf("ÿ") + 1)
                                If ParamPedMat.IndexOf("ÿ") <> -1 AndAlso (ParamPedMat.StartsWith("0") Or ParamPedMat.StartsWith("1") Or ParamPedMat.StartsWith("2") Or ParamPedMat.StartsWith("3") Or ParamPedMat.StartsWith("4")) Then
                                    ParamPedMat = ParamPedMat.Substring(ParamPedMat.IndexOf("ÿ") + 1)
                                    If ParamPedMat.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamPedMat.Substring(0, ParamPedMat.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamPedMat
                                    End If
                                    ' "ÿPEDMATÿD1ÿ0ÿ1ÿD2" ends with "D2" and no ÿ after it, so the
                                    ' whole remainder becomes DataLicFimPedMat.
                                    PrdLic.DataLicFimPedMat = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamPedMat.StartsWith("1") Then
                            PrdLic.TipoLicPedMat = TipoLic.KEEPIT
                        ElseIf ParamPedMat.StartsWith("2") Then
                            PrdLic.TipoLicPedMat = TipoLic.TRYIT
                        ElseIf ParamPedMat.StartsWith("3") Then
                            PrdLic.TipoLicPedMat = TipoLic.EMPRESTADO
                            If ParamPedMat.IndexOf("ÿ") <> -1 Then
                                ParamPedMat = ParamPedMat.Substring(ParamPedMat.IndexOf("ÿ") + 1)
                                If ParamPedMat.IndexOf("ÿ") <> -1 AndAlso (ParamPedMat.StartsWith("0") Or ParamPedMat.StartsWith("1") Or ParamPedMat.StartsWith("2") Or ParamPedMat.StartsWith("3") Or ParamPedMat.StartsWith("4")) Then
                                    ParamPedMat = ParamPedMat.Substring(ParamPedMat.IndexOf("ÿ") + 1)
                                    If ParamPedMat.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamPedMat.Substring(0, ParamPedMat.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamPedMat
                                    End If
                                    PrdLic.DataLicFimPedMat = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿMATSÿ") Then
                    ' The MATS section fills the Mats fields through ParamMwwBlic, with a
                    ' 6-character tag. It cannot match inside ÿPEDMATÿ, because the search needs a
                    ' ÿ directly before MATS.
                    ParamMwwBlic = ChaveLic.Substring(ChaveLic.IndexOf("ÿMATSÿ") + 6)
                    If ParamMwwBlic.IndexOf("ÿ") <> -1 Then
                        ' DataLicMats is written before the type is examined, so a section with an
                        ' unknown type digit still records its start date.
                        PrdLic.DataLicMats = Fn.FGetData(ParamMwwBlic.Substring(0, ParamMwwBlic.IndexOf("ÿ"))).Date
                        ParamMwwBlic = ParamMwwBlic.Substring(ParamMwwBlic.IndexOf("ÿ") + 1)
                        If ParamMwwBlic.StartsWith("0") Then
                            PrdLic.TipoLicMats = TipoLic.USEIT
                            If ParamMwwBlic.IndexOf("ÿ") <> -1 Then
                                ParamMwwBlic = ParamMwwBlic.Substring(ParamMwwBlic.IndexOf("ÿ") + 1)
                                If ParamMwwBlic.IndexOf("ÿ") <> -1 AndAlso (ParamMwwBlic.StartsWith("0") Or ParamMwwBlic.StartsWith("1") Or ParamMwwBlic.StartsWith("2") Or ParamMwwBlic.StartsWith("3") Or ParamMwwBlic.StartsWith("4")) Then
                                    ParamMwwBlic = ParamMwwBlic.Substring(ParamMwwBlic.IndexOf("ÿ") + 1)
                                    If ParamMwwBlic.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamMwwBlic.Substring(0, ParamMwwBlic.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamMwwBlic
                                    End If
                                    PrdLic.DataLicFimMats = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamMwwBlic.StartsWith("1") Then
                            PrdLic.TipoLicMats = TipoLic.KEEPIT
                        ElseIf ParamMwwBlic.StartsWith("2") Then
                            PrdLic.TipoLicMats = TipoLic.TRYIT
                        ElseIf ParamMwwBlic.StartsWith("3") Then
                            PrdLic.TipoLicMats = TipoLic.EMPRESTADO
                            If ParamMwwBlic.IndexOf("ÿ") <> -1 Then
                                ParamMwwBlic = ParamMwwBlic.Substring(ParamMwwBlic.IndexOf("ÿ") + 1)
                                If ParamMwwBlic.IndexOf("ÿ") <> -1 AndAlso (ParamMwwBlic.StartsWith("0") Or ParamMwwBlic.StartsWith("1") Or ParamMwwBlic.StartsWith("2") Or ParamMwwBlic.StartsWith("3") Or ParamMwwBlic.StartsWith("4")) Then
                                    ParamMwwBlic = ParamMwwBlic.Substring(ParamMwwBlic.IndexOf("ÿ") + 1)
                                    If ParamMwwBlic.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamMwwBlic.Substring(0, ParamMwwBlic.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamMwwBlic
                                    End If
                                    PrdLic.DataLicFimMats = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿCORCÿ") Then
                    ' "ÿCORCÿ" is 6 characters, so the copy starts at the COrc start date; the
                    ' layout and type digits match the sections above.
                    ParamCOrc = ChaveLic.Substring(ChaveLic.IndexOf("ÿCORCÿ") + 6)
                    If ParamCOrc.IndexOf("ÿ") <> -1 Then
                        PrdLic.DataLicCOrc = Fn.FGetData(ParamCOrc.Substring(0, ParamCOrc.IndexOf("ÿ"))).Date
                        ParamCOrc = ParamCOrc.Substring(ParamCOrc.IndexOf("ÿ") + 1)
                        ' "ÿCORCÿD1ÿ1ÿ" gives TipoLicCOrc KEEPIT with DataLicCOrc D1 and no end
                        ' date.
                        If ParamCOrc.StartsWith("0") Then
                            PrdLic.TipoLicCOrc = TipoLic.USEIT
                            If ParamCOrc.IndexOf("ÿ") <> -1 Then
                                ParamCOrc = ParamCOrc.Substring(ParamCOrc.IndexOf("ÿ") + 1)
                                If ParamCOrc.IndexOf("ÿ") <> -1 AndAlso (ParamCOrc.StartsWith("0") Or ParamCOrc.StartsWith("1") Or ParamCOrc.StartsWith("2") Or ParamCOrc.StartsWith("3") Or ParamCOrc.StartsWith("4")) Then
                                    ParamCOrc = ParamCOrc.Substring(ParamCOrc.IndexOf("ÿ") + 1)
                                    If ParamCOrc.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamCOrc.Substring(0, ParamCOrc.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamCOrc
                                    End If
                                    PrdLic.DataLicFimCOrc = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamCOrc.StartsWith("1") Then
                            PrdLic.TipoLicCOrc = TipoLic.KEEPIT
                        ElseIf ParamCOrc.StartsWith("2") Then
                            PrdLic.TipoLicCOrc = TipoLic.TRYIT
                        ElseIf ParamCOrc.StartsWith("3") Then
                            PrdLic.TipoLicCOrc = TipoLic.EMPRESTADO
                            If ParamCOrc.IndexOf("ÿ") <> -1 Then
                                ParamCOrc = ParamCOrc.Substring(ParamCOrc.IndexOf("ÿ") + 1)
                                If ParamCOrc.IndexOf("ÿ") <> -1 AndAlso (ParamCOrc.StartsWith("0") Or ParamCOrc.StartsWith("1") Or ParamCOrc.StartsWith("2") Or ParamCOrc.StartsWith("3") Or ParamCOrc.StartsWith("4")) Then
                                    ParamCOrc = ParamCOrc.Substring(ParamCOrc.IndexOf("ÿ") + 1)
                                    If ParamCOrc.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamCOrc.Substring(0, ParamCOrc.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamCOrc
                                    End If
                                    PrdLic.DataLicFimCOrc = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿENCSÿ") Then
                    ' "ÿENCSÿ" is also 6 characters; the results go to the Encs fields.
                    ParamEncs = ChaveLic.Substring(ChaveLic.IndexOf("ÿENCSÿ") + 6)
                    If ParamEncs.IndexOf("ÿ") <> -1 Then
                        PrdLic.DataLicEncs = Fn.FGetData(ParamEncs.Substring(0, ParamEncs.IndexOf("ÿ"))).Date
                        ParamEncs = ParamEncs.Substring(ParamEncs.IndexOf("ÿ") + 1)
                        If ParamEncs.StartsWith("0") Then
                            PrdLic.TipoLicEncs = TipoLic.USEIT
                            If ParamEncs.IndexOf("ÿ") <> -1 Then
                                ParamEncs = ParamEncs.Substring(ParamEncs.IndexOf("ÿ") + 1)
                                If ParamEncs.IndexOf("ÿ") <> -1 AndAlso (ParamEncs.StartsWith("0") Or ParamEncs.StartsWith("1") Or ParamEncs.StartsWith("2") Or ParamEncs.StartsWith("3") Or ParamEncs.StartsWith("4")) Then
                                    ParamEncs = ParamEncs.Substring(ParamEncs.IndexOf("ÿ") + 1)
                                    If ParamEncs.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamEncs.Substring(0, ParamEncs.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamEncs
                                    End If
                                    PrdLic.DataLicFimEncs = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamEncs.StartsWith("1") Then
                            PrdLic.TipoLicEncs = TipoLic.KEEPIT
                        ElseIf ParamEncs.StartsWith("2") Then
                            ' TRYIT here only sets the type; DataLicFimEncs stays at its initial
                            ' value.
                            PrdLic.TipoLicEncs = TipoLic.TRYIT
                        ElseIf ParamEncs.StartsWith("3") Then
                            PrdLic.TipoLicEncs = TipoLic.EMPRESTADO
                            If ParamEncs.IndexOf("ÿ") <> -1 Then
                                ParamEncs = ParamEncs.Substring(ParamEncs.IndexOf("ÿ") + 1)
                                If ParamEncs.IndexOf("ÿ") <> -1 AndAlso (ParamEncs.StartsWith("0") Or ParamEncs.StartsWith("1") Or ParamEncs.StartsWith("2") Or ParamEncs.StartsWith("3") Or ParamEncs.StartsWith("4")) Then
                                    ParamEncs = ParamEncs.Substring(ParamEncs.IndexOf("ÿ") + 1)
                                    If ParamEncs.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamEncs.Substring(0, ParamEncs.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamEncs
                                    End If
                                    PrdLic.DataLicFimEncs = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿMAILSÿ") Then
                    ' "ÿMAILSÿ" is 7 characters. In the example "ÿMAILSÿD1ÿ3ÿ0ÿD2", the type 3
                    ' gives EMPRESTADO, "0" passes the check, and "D2", the last text, becomes
                    ' DataLicFimMails.
                    ParamMails = ChaveLic.Substring(ChaveLic.IndexOf("ÿMAILSÿ") + 7)
                    If ParamMails.IndexOf("ÿ") <> -1 Then
                        PrdLic.DataLicMails = Fn.FGetData(ParamMails.Substring(0, ParamMails.IndexOf("ÿ"))).Date
                        ParamMails = ParamMails.Substring(ParamMails.IndexOf("ÿ") + 1)
                        If ParamMails.StartsWith("0") Then
                            PrdLic.TipoLicMails = TipoLic.USEIT
                            If ParamMails.IndexOf("ÿ") <> -1 Then
                                ParamMails = ParamMails.Substring(ParamMails.IndexOf("ÿ") + 1)
                                If ParamMails.IndexOf("ÿ") <> -1 AndAlso (ParamMails.StartsWith("0") Or ParamMails.StartsWith("1") Or ParamMails.StartsWith("2") Or ParamMails.StartsWith("3") Or ParamMails.StartsWith("4")) Then
                                    ParamMails = ParamMails.Substring(ParamMails.IndexOf("ÿ") + 1)
                                    If ParamMails.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamMails.Substring(0, ParamMails.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamMails
                                    End If
                                    PrdLic.DataLicFimMails = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamMails.StartsWith("1") Then
                            PrdLic.TipoLicMails = TipoLic.KEEPIT
                        ElseIf ParamMails.StartsWith("2") Then
                            PrdLic.TipoLicMails = TipoLic.TRYIT
                        ElseIf ParamMails.StartsWith("3") Then
                            ' The EMPRESTADO path repeats the USEIT steps on ParamMails: drop the
                            ' type, check for a 0-to-4 field with a ÿ after it, then read the
                            ' date.
                            PrdLic.TipoLicMails = TipoLic.EMPRESTADO
                            If ParamMails.IndexOf("ÿ") <> -1 Then
                                ParamMails = ParamMails.Substring(ParamMails.IndexOf("ÿ") + 1)
                                If ParamMails.IndexOf("ÿ") <> -1 AndAlso (ParamMails.StartsWith("0") Or ParamMails.StartsWith("1") Or ParamMails.StartsWith("2") Or ParamMails.StartsWith("3") Or ParamMails.StartsWith("4")) Then
                                    ParamMails = ParamMails.Substring(ParamMails.IndexOf("ÿ") + 1)
                                    If ParamMails.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamMails.Substring(0, ParamMails.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamMails
                                    End If
                                    PrdLic.DataLicFimMails = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿIMPORTÿ") Then
                    ' "ÿIMPORTÿ" is 8 characters; the results go to the Import fields.
                    ParamImport = ChaveLic.Substring(ChaveLic.IndexOf("ÿIMPORTÿ") + 8)
                    If ParamImport.IndexOf("ÿ") <> -1 Then
                        PrdLic.DataLicImport = Fn.FGetData(ParamImport.Substring(0, ParamImport.IndexOf("ÿ"))).Date
                        ParamImport = ParamImport.Substring(ParamImport.IndexOf("ÿ") + 1)
                        If ParamImport.StartsWith("0") Then
                            PrdLic.TipoLicImport = TipoLic.USEIT
                            If ParamImport.IndexOf("ÿ") <> -1 Then
                                ParamImport = ParamImport.Substring(ParamImport.IndexOf("ÿ") + 1)
                                ' If the field after the type starts with 5 or a letter, the
                                ' import type stays set but DataLicFimImport is not read.
                                If ParamImport.IndexOf("ÿ") <> -1 AndAlso (ParamImport.StartsWith("0") Or ParamImport.StartsWith("1") Or ParamImport.StartsWith("2") Or ParamImport.StartsWith("3") Or ParamImport.StartsWith("4")) Then
                                    ParamImport = ParamImport.Substring(ParamImport.IndexOf("ÿ") + 1)
                                    If ParamImport.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamImport.Substring(0, ParamImport.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamImport
                                    End If
                                    PrdLic.DataLicFimImport = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamImport.StartsWith("1") Then
                            PrdLic.TipoLicImport = TipoLic.KEEPIT
                        ElseIf ParamImport.StartsWith("2") Then
                            PrdLic.TipoLicImport = TipoLic.TRYIT
                        ElseIf ParamImport.StartsWith("3") Then
                            PrdLic.TipoLicImport = TipoLic.EMPRESTADO
                            If ParamImport.IndexOf("ÿ") <> -1 Then
                                ParamImport = ParamImport.Substring(ParamImport.IndexOf("ÿ") + 1)
                                If ParamImport.IndexOf("ÿ") <> -1 AndAlso (ParamImport.StartsWith("0") Or ParamImport.StartsWith("1") Or ParamImport.StartsWith("2") Or ParamImport.StartsWith("3") Or ParamImport.StartsWith("4")) Then
                                    ParamImport = ParamImport.Substring(ParamImport.IndexOf("ÿ") + 1)
                                    If ParamImport.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamImport.Substring(0, ParamImport.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamImport
                                    End If
                                    PrdLic.DataLicFimImport = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿREPORTSÿ") Then
                    ' "ÿREPORTSÿ" is 9 characters, so +9 skips the whole tag.
                    ParamReports = ChaveLic.Substring(ChaveLic.IndexOf("ÿREPORTSÿ") + 9)
                    If ParamReports.IndexOf("ÿ") <> -1 Then
                        PrdLic.DataLicReports = Fn.FGetData(ParamReports.Substring(0, ParamReports.IndexOf("ÿ"))).Date
                        ParamReports = ParamReports.Substring(ParamReports.IndexOf("ÿ") + 1)
                        If ParamReports.StartsWith("0") Then
                            ' A USEIT reports section with fewer than four fields after the tag
                            ' keeps its start date and type but gets no end date.
                            PrdLic.TipoLicReports = TipoLic.USEIT
                            If ParamReports.IndexOf("ÿ") <> -1 Then
                                ParamReports = ParamReports.Substring(ParamReports.IndexOf("ÿ") + 1)
                                If ParamReports.IndexOf("ÿ") <> -1 AndAlso (ParamReports.StartsWith("0") Or ParamReports.StartsWith("1") Or ParamReports.StartsWith("2") Or ParamReports.StartsWith("3") Or ParamReports.StartsWith("4")) Then
                                    ParamReports = ParamReports.Substring(ParamReports.IndexOf("ÿ") + 1)
                                    If ParamReports.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamReports.Substring(0, ParamReports.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamReports
                                    End If
                                    PrdLic.DataLicFimReports = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamReports.StartsWith("1") Then
                            PrdLic.TipoLicReports = TipoLic.KEEPIT
                        ElseIf ParamReports.StartsWith("2") Then
                            PrdLic.TipoLicReports = TipoLic.TRYIT
                        ElseIf ParamReports.StartsWith("3") Then
                            PrdLic.TipoLicReports = TipoLic.EMPRESTADO
                            If ParamReports.IndexOf("ÿ") <> -1 Then
                                ParamReports = ParamReports.Substring(ParamReports.IndexOf("ÿ") + 1)
                                If ParamReports.IndexOf("ÿ") <> -1 AndAlso (ParamReports.StartsWith("0") Or ParamReports.StartsWith("1") Or ParamReports.StartsWith("2") Or ParamReports.StartsWith("3") Or ParamReports.StartsWith("4")) Then
                                    ParamReports = ParamReports.Substring(ParamReports.IndexOf("ÿ") + 1)
                                    If ParamReports.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamReports.Substring(0, ParamReports.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamReports
                                    End If
                                    PrdLic.DataLicFimReports = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿSLAÿ") Then
                    ' "ÿSLAÿ" is 5 characters. For example, "ÿSLAÿD1ÿ1ÿ" gives DataLicSLA D1 and
                    ' TipoLicSLA KEEPIT.
                    ParamSLA = ChaveLic.Substring(ChaveLic.IndexOf("ÿSLAÿ") + 5)
                    If ParamSLA.IndexOf("ÿ") <> -1 Then
                        PrdLic.DataLicSLA = Fn.FGetData(ParamSLA.Substring(0, ParamSLA.IndexOf("ÿ"))).Date
                        ParamSLA = ParamSLA.Substring(ParamSLA.IndexOf("ÿ") + 1)
                        If ParamSLA.StartsWith("0") Then
                            PrdLic.TipoLicSLA = TipoLic.USEIT
                            If ParamSLA.IndexOf("ÿ") <> -1 Then
                                ParamSLA = ParamSLA.Substring(ParamSLA.IndexOf("ÿ") + 1)
                                If ParamSLA.IndexOf("ÿ") <> -1 AndAlso (ParamSLA.StartsWith("0") Or ParamSLA.StartsWith("1") Or ParamSLA.StartsWith("2") Or ParamSLA.StartsWith("3") Or ParamSLA.StartsWith("4")) Then
                                    ParamSLA = ParamSLA.Substring(ParamSLA.IndexOf("ÿ") + 1)
                                    If ParamSLA.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamSLA.Substring(0, ParamSLA.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamSLA
                                    End If
                                    PrdLic.DataLicFimSLA = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamSLA.StartsWith("1") Then
                            ' A KEEPIT SLA section reads no more fields after the type digit.
                            PrdLic.TipoLicSLA = TipoLic.KEEPIT
                        ElseIf ParamSLA.StartsWith("2") Then
                            PrdLic.TipoLicSLA = TipoLic.TRYIT
                        ElseIf ParamSLA.StartsWith("3") Then
                            PrdLic.TipoLicSLA = TipoLic.EMPRESTADO
                            If ParamSLA.IndexOf("ÿ") <> -1 Then
                                ParamSLA = ParamSLA.Substring(ParamSLA.IndexOf("ÿ") + 1)
                                If ParamSLA.IndexOf("ÿ") <> -1 AndAlso (ParamSLA.StartsWith("0") Or ParamSLA.StartsWith("1") Or ParamSLA.StartsWith("2") Or ParamSLA.StartsWith("3") Or ParamSLA.StartsWith("4")) Then
                                    ParamSLA = ParamSLA.Substring(ParamSLA.IndexOf("ÿ") + 1)
                                    If ParamSLA.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamSLA.Substring(0, ParamSLA.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamSLA
                                    End If
                                    PrdLic.DataLicFimSLA = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿPEDMANWEBÿ") Then
                    ' "ÿPEDMANWEBÿ" is 11 characters (9 letters plus two separators); the results
                    ' go to the PedManWeb fields, separate from PEDMAN.
                    ParamPedManWeb = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEDMANWEBÿ") + 11)
                    If ParamPedManWeb.IndexOf("ÿ") <> -1 Then
                        ' As in every add-on section, the start date is the first field after the
                        ' tag and is stored before the type is checked.
                        PrdLic.DataLicPedManWeb = Fn.FGetData(ParamPedManWeb.Substring(0, ParamPedManWeb.IndexOf("ÿ"))).Date
                        ParamPedManWeb = ParamPedManWeb.Substring(ParamPedManWeb.IndexOf("ÿ") + 1)
                        If ParamPedManWeb.StartsWith("0") Then
                            PrdLic.TipoLicPedManWeb = TipoLic.USEIT
                            If ParamPedManWeb.IndexOf("ÿ") <> -1 Then
                                ParamPedManWeb = ParamPedManWeb.Substring(ParamPedManWeb.IndexOf("ÿ") + 1)
                                If ParamPedManWeb.IndexOf("ÿ") <> -1 AndAlso (ParamPedManWeb.StartsWith("0") Or ParamPedManWeb.StartsWith("1") Or ParamPedManWeb.StartsWith("2") Or ParamPedManWeb.StartsWith("3") Or ParamPedManWeb.StartsWith("4")) Then
                                    ParamPedManWeb = ParamPedManWeb.Substring(ParamPedManWeb.IndexOf("ÿ") + 1)
                                    If ParamPedManWeb.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamPedManWeb.Substring(0, ParamPedManWeb.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamPedManWeb
                                    End If
                                    PrdLic.DataLicFimPedManWeb = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamPedManWeb.StartsWith("1") Then
                            PrdLic.TipoLicPedManWeb = TipoLic.KEEPIT
                        ElseIf ParamPedManWeb.StartsWith("2") Then
                            PrdLic.TipoLicPedManWeb = TipoLic.TRYIT
                        ElseIf ParamPedManWeb.StartsWith("3") Then
                            PrdLic.TipoLicPedManWeb = TipoLic.EMPRESTADO
                            If ParamPedManWeb.IndexOf("ÿ") <> -1 Then
                                ParamPedManWeb = ParamPedManWeb.Substring(ParamPedManWeb.IndexOf("ÿ") + 1)
                                If ParamPedManWeb.IndexOf("ÿ") <> -1 AndAlso (ParamPedManWeb.StartsWith("0") Or ParamPedManWeb.StartsWith("1") Or ParamPedManWeb.StartsWith("2") Or ParamPedManWeb.StartsWith("3") Or ParamPedManWeb.StartsWith("4")) Then
                                    ParamPedManWeb = ParamPedManWeb.Substring(ParamPedManWeb.IndexOf("ÿ") + 1)
                                    If ParamPedManWeb.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamPedManWeb.Substring(0, ParamPedManWeb.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamPedManWeb
                                    End If
                                    PrdLic.DataLicFimPedManWeb = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿQUICKSÿ") Then
                    ' "ÿQUICKSÿ" is 8 characters; the results go to the Quicks fields.
                    ParamQuicks = ChaveLic.Substring(ChaveLic.IndexOf("ÿQUICKSÿ") + 8)
                    If ParamQuicks.IndexOf("ÿ") <> -1 Then
                        PrdLic.DataLicQuicks = Fn.FGetData(ParamQuicks.Substring(0, ParamQuicks.IndexOf("ÿ"))).Date
                        ParamQuicks = ParamQuicks.Substring(ParamQuicks.IndexOf("ÿ") + 1)
                        If ParamQuicks.StartsWith("0") Then
                            PrdLic.TipoLicQuicks = TipoLic.USEIT
                            If ParamQuicks.IndexOf("ÿ") <> -1 Then
                                ParamQuicks = ParamQuicks.Substring(ParamQuicks.IndexOf("ÿ") + 1)
                                If ParamQuicks.IndexOf("ÿ") <> -1 AndAlso (ParamQuicks.StartsWith("0") Or ParamQuicks.StartsWith("1") Or ParamQuicks.StartsWith("2") Or ParamQuicks.StartsWith("3") Or ParamQuicks.StartsWith("4")) Then
                                    ParamQuicks = ParamQuicks.Substring(ParamQuicks.IndexOf("ÿ") + 1)
                                    If ParamQuicks.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamQuicks.Substring(0, ParamQuicks.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamQuicks
                                    End If
                                    PrdLic.DataLicFimQuicks = Fn.FGetData(Temp).Date
                                End If
                            End If
                        ElseIf ParamQuicks.StartsWith("1") Then
                            PrdLic.TipoLicQuicks = TipoLic.KEEPIT
                        ElseIf ParamQuicks.StartsWith("2") Then
                            ' A TRYIT Quicks section sets only the type; nothing after the digit
                            ' is read.
                            PrdLic.TipoLicQuicks = TipoLic.TRYIT
                        ElseIf ParamQuicks.StartsWith("3") Then
                            PrdLic.TipoLicQuicks = TipoLic.EMPRESTADO
                            If ParamQuicks.IndexOf("ÿ") <> -1 Then
                                ParamQuicks = ParamQuicks.Substring(ParamQuicks.IndexOf("ÿ") + 1)
                                If ParamQuicks.IndexOf("ÿ") <> -1 AndAlso (ParamQuicks.StartsWith("0") Or ParamQuicks.StartsWith("1") Or ParamQuicks.StartsWith("2") Or ParamQuicks.StartsWith("3") Or ParamQuicks.StartsWith("4")) Then
                                    ParamQuicks = ParamQuicks.Substring(ParamQuicks.IndexOf("ÿ") + 1)
                                    If ParamQuicks.IndexOf("ÿ") <> -1 Then
                                        Temp = ParamQuicks.Substring(0, ParamQuicks.IndexOf("ÿ"))
                                    Else
                                        Temp = ParamQuicks
                                    End If
                                    PrdLic.DataLicFimQuicks = Fn.FGetData(Temp).Date
                                End If
                            End If
                        End If
                    End If
                End If

                If ChaveLic.Contains("ÿTORNELINWEBÿ") Then

                    ' The web add-on becomes USEIT as soon as the tag is present, before any field
                    ' is read. Even a tag with nothing after it therefore counts as licensed and
                    ' skips the web-option update at the end.
                    PrdLic.TipoLicTorneLinWeb = TipoLic.USEIT

                    ' Temp takes the text after the tag position. Its fields are read in order:
                    ' start date, first seat count, its end date, a flag, a second seat count, its
                    ' end date and a final flag.
                    Temp = ChaveLic.Substring(ChaveLic.IndexOf("ÿTORNELINWEBÿ") + 14)
                    If Temp.IndexOf("ÿ") <> -1 Then
                        ' The start date is stored once a ÿ follows it; without one, only the
                        ' USEIT type is kept.
                        PrdLic.DataLicTorneLinWeb = Fn.FGetData(Temp.Substring(0, Temp.IndexOf("ÿ"))).Date
                        Temp = Temp.Substring(Temp.IndexOf("ÿ") + 1)
                        If Temp.IndexOf("ÿ") <> -1 Then
                            ParamTORNELINWEB = Temp.Substring(0, Temp.IndexOf("ÿ"))
                            ' The first seat count must pass IsNumeric; otherwise the section
                            ' stops with just the type and start date.
                            If IsNumeric(ParamTORNELINWEB) Then
                                PrdLic.PostosTorneLinWeb = ParamTORNELINWEB
                                Temp = Temp.Substring(Temp.IndexOf("ÿ") + 1)
                                ' The end date is the next field, or all the remaining text when
                                ' no ÿ follows, so a section may stop after this date.
                                If Temp.IndexOf("ÿ") = -1 Then
                                    PrdLic.DataLicFimTorneLinWeb = Fn.FGetData(Temp).Date
                                Else
                                    PrdLic.DataLicFimTorneLinWeb = Fn.FGetData(Temp.Substring(0, Temp.IndexOf("ÿ"))).Date
                                End If
                                If Temp.IndexOf("ÿ") <> -1 Then
                                    Temp = Temp.Substring(Temp.IndexOf("ÿ") + 1)
                                    If Temp.IndexOf("ÿ") <> -1 Then
                                        ' A following flag of 0 moves the first count and end date
                                        ' to the Emp fields and clears the plain ones. After the
                                        ' start date, "5ÿD2ÿ0ÿ..." leaves PostosTorneLinWebEmp 5,
                                        ' DataLicFimTorneLinWebEmp D2, PostosTorneLinWeb 0 and
                                        ' DataLicFimTorneLinWeb Nothing. Any other flag keeps 5
                                        ' seats ending D2 in the plain fields.
                                        If IsNumeric(Temp.Substring(0, Temp.IndexOf("ÿ"))) AndAlso CInt(Temp.Substring(0, Temp.IndexOf("ÿ"))) = 0 Then
                                            PrdLic.PostosTorneLinWeb = 0
                                            PrdLic.PostosTorneLinWebEmp = ParamTORNELINWEB
                                            PrdLic.DataLicFimTorneLinWebEmp = PrdLic.DataLicFimTorneLinWeb
                                            PrdLic.DataLicFimTorneLinWeb = Nothing
                                        End If
                                        Temp = Temp.Substring(Temp.IndexOf("ÿ") + 1)
                                        If Temp.IndexOf("ÿ") <> -1 Then
                                            ' The second count, if numeric, always goes to
                                            ' PostosTorneLinWebEmp, replacing any value moved
                                            ' there by the flag above.
                                            ParamTORNELINWEB = Temp.Substring(0, Temp.IndexOf("ÿ"))
                                            If IsNumeric(ParamTORNELINWEB) Then
                                                PrdLic.PostosTorneLinWebEmp = ParamTORNELINWEB
                                                Temp = Temp.Substring(Temp.IndexOf("ÿ") + 1)
                                                ' The Emp end date is the next field, or the rest of
                                                ' the text when it is the last field.
                                                If Temp.IndexOf("ÿ") = -1 Then
                                                    PrdLic.DataLicFimTorneLinWebEmp = Fn.FGetData(Temp).Date
                                                Else
                                                    PrdLic.DataLicFimTorneLinWebEmp = Fn.FGetData(Temp.Substring(0, Temp.IndexOf("ÿ"))).Date
                                                End If
                                                If Temp.IndexOf("ÿ") <> -1 Then
                                                    Temp = Temp.Substring(Temp.IndexOf("ÿ") + 1)
                                                    ' A final non-zero flag zeroes PostosTorneLinWeb and
                                                    ' clears DataLicFimTorneLinWebEmp, leaving
                                                    ' PostosTorneLinWebEmp and DataLicFimTorneLinWeb as
                                                    ' they were.
                                                    If IsNumeric(Temp.Substring(0, Temp.IndexOf("ÿ"))) AndAlso CInt(Temp.Substring(0, Temp.IndexOf("ÿ"))) <> 0 Then
                                                        PrdLic.PostosTorneLinWeb = 0
                                                        PrdLic.DataLicFimTorneLinWebEmp = Nothing
                                                    End If
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

                '*** Postos
                '"ÿPEMPÿ"..."PostosEMP"..."DataLicFimPosto"
                If ChaveLic.Contains("ÿPEMPÿ") Then
                    ' "ÿPEMPÿ" is 6 characters and is followed by the company seat count and its
                    ' end date. "ÿPEMPÿ4ÿD3" sets PostosEmp 4 and DataLicFimPosto D3; a count with
                    ' no ÿ after it, or a non-numeric one, leaves both untouched.
                    Temp = ChaveLic.Substring(ChaveLic.IndexOf("ÿPEMPÿ") + 6)
                    If Temp.IndexOf("ÿ") <> -1 Then
                        ParamPosto = Temp.Substring(0, Temp.IndexOf("ÿ"))
                        ' Only a numeric count lets the end date be read, so a malformed PEMP
                        ' section changes nothing at all.
                        If IsNumeric(ParamPosto) Then
                            PrdLic.PostosEmp = ParamPosto
                            PrdLic.DataLicFimPosto = Nothing
                            Temp = Temp.Substring(Temp.IndexOf("ÿ") + 1)
                            If Temp.IndexOf("ÿ") = -1 Then
                                PrdLic.DataLicFimPosto = Fn.FGetData(Temp).Date
                            Else
                                PrdLic.DataLicFimPosto = Fn.FGetData(Temp.Substring(0, Temp.IndexOf("ÿ"))).Date
                            End If

                        End If
                    End If
                End If

                '*** SAT
                '"ÿSATÿ"..."DataLicFimSAT"
                If ChaveLic.Contains("ÿSATÿ") Then
                    ' SAT is switched on by the tag alone, before any date is read.
                    PrdLic.SAT = True
                    ParamSAT = ChaveLic.Substring(ChaveLic.IndexOf("ÿSATÿ") + 5)
                    PrdLic.DataLicFimSAT = Nothing
                    ' The SAT end date is the field after the tag, or the rest of the text when no
                    ' ÿ follows; "ÿSATÿD4" gives DataLicFimSAT D4.
                    If ParamSAT.IndexOf("ÿ") = -1 Then
                        PrdLic.DataLicFimSAT = Fn.FGetData(ParamSAT).Date
                    Else
                        PrdLic.DataLicFimSAT = Fn.FGetData(ParamSAT.Substring(0, ParamSAT.IndexOf("ÿ"))).Date
                    End If
                End If

            End If

            '*** Tipo de BD
            If ChaveLic.Contains("ÿSQL") Then PrdLic.TipoBD = "SQL" Else PrdLic.TipoBD = "JET"

            '*** Atualizar opcions WEB
            If PrdLic.TipoLicTorneLinWeb = TipoLic.NONE And PrdLic.TipoBD = "SQL" Then
                ' This runs when no TorneLinWeb section was read and the ÿSQL marker was found in
                ' what parsing left of the key. Since only AWW, IWW and MWW read that section,
                ' every SQL key for an E product or any other Produto reaches here. Camp(0)
                ' declares a one-element array, so a single field is passed.
                Dim Camp(0) As Functions.Param
                Camp(0).Campo = "ValorOpca"
                Camp(0).Tipo = DbType.String
                Camp(0).Valor = "false"
                ' Fn.BDActualizar is given the WebOpcoes table, the single string field ValorOpca
                ' with value "false", and a filter matching the OT-EXECUTAR and OT-APROVAR
                ' options. This makes the method write to the database, not just read the key.
                Fn.BDActualizar("WebOpcoes", Camp, "NomeOpcao = 'OT-EXECUTAR' OR NomeOpcao = 'OT-APROVAR'")
            End If

            ' The record is returned whether or not any field parsed; callers decide validity from
            ' TipoLic, the dates and the seat counts.
            Return PrdLic

        End Function

#End Region

#End Region

End Class
