' Builds demo licence keys for several products and their optional modules, and points stored
' image and document paths at the folders the installer recorded in the registry. Each public
' Activar routine that starts a key assembles a "ÿ"-separated string from fixed markers, the
' application version and today's date as formatted by Functions.FSetData. It stores that string
' in ChaveLicenciamento, sets DataFimLicenciamento to today, runs the product's private Imagens
' routine and finally calls InstalacaoOK. The Imagens routines read HKCU setup values, write file
' paths into the Objectos and DocsAuto tables through Functions.BDActualizar, and stamp today's
' date into TempoReq and TempoFunc. ActivarCORC, ActivarENCS and ActivarMATS only append a module
' block to an existing key, so they belong after a key has been started.
Imports Microsoft.Win32
Imports System.IO

Partial Public Class License
    ''' <summary>
    ''' List of MwwWebAcesso entries, created empty with every License instance.
    ''' </summary>
    Public Funcionarios As New List(Of MwwWebAcesso)
    ''' <summary>
    ''' Product code that picks the key's product field and the registry path. It is copied into
    ''' every Functions and Properties object created here, so those helpers work against the same
    ''' product.
    ''' </summary>
    Public Produto As String

    Public Sub New()
    End Sub

    Public Sub ActivarAWW()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty

        ' Every key begins with this fixed marker followed by the "ÿ" separator. Each later field
        ' also ends with "ÿ" except the last, so fields can be split on that character.
        sTmp = "SCMGDEMO" & "ÿ"

        ' Only the two exact codes add a product field. The comparison is case-sensitive, so "aww"
        ' falls through and leaves the field out.
        If Me.Produto = "AWW" Then
            sTmp = sTmp & "AWW" & "ÿ"
        ElseIf Me.Produto = "AWWE" Then
            sTmp = sTmp & "AWWE" & "ÿ"
        End If

        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        ' Today's date is passed without its time part, and FSetData decides its textual form.
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        ' The freshly built key replaces any previous value. Any modules appended earlier by
        ' ActivarCORC, ActivarENCS or ActivarMATS are lost.
        Me.ChaveLicenciamento = sTmp
        ' The end date is set to today itself, not to a date in the future.
        Me.DataFimLicenciamento = Now.Date

        ' Image and date updates run before InstalacaoOK, so those database writes are already
        ' done when it is called.
        Me.ActivarAWWImagens()

        'NCR071118
        InstalacaoOK()


    End Sub

    ''' <summary>
    ''' Builds a key with the base block plus an ENCS module block. The product field is always
    ''' "AWW", even when Produto is "AWWE", while the registry lookup in ActivarAWWImagens still
    ''' follows Produto.
    ''' </summary>
    Public Sub ActivarAWWEncs()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty

        sTmp = "SCMGDEMO" & "ÿ"
        ' Fixed product field, independent of Me.Produto.
        sTmp = sTmp & "AWW" & "ÿ"

        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2" & "ÿ"

        ' Module block: a module code, today's date through FSetData, then "2". The base block's
        ' closing "2" now ends with "ÿ" so this block follows as further fields.
        sTmp = sTmp & "ENCS" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp
        Me.DataFimLicenciamento = Now.Date

        Me.ActivarAWWImagens()

        'NCR071118
        InstalacaoOK()


    End Sub

    ''' <summary>
    ''' Updates AWW/AWWE image and document paths depending on the Properties language value
    ''' (Idioma), then stamps today's date into TempoReq and TempoFunc. Values 0 and 2 get registry
    ''' work, and any other value skips straight to the date stamping. Every registry and file step
    ''' sits inside a Try whose Catch discards the exception, so one failure ends the remaining path
    ''' updates silently.
    ''' </summary>
    Private Sub ActivarAWWImagens()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty
        Dim oProp As New Properties
        ' One-element parameter array that is reused for every update. Campo and Tipo are set once
        ' per section, and only Valor changes per file, so each BDActualizar call writes exactly
        ' one column.
        Dim oValores(0) As Functions.Param
        Dim rk As RegistryKey = Nothing
        Dim sLocFich As String = String.Empty
        oProp.Produto = Me.Produto

        'NCR260616
        'NCR050816
        Try
            'NCR191116
            If oProp.Idioma = 0 Then
                ' If Produto matches neither code, rk stays Nothing. The next rk.GetValue then
                ' throws, the Catch swallows it, and only the date stamping after the Try still
                ' happens.
                If Me.Produto = "AWW" Then
                    rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\AutoWinWin\Setup")
                ElseIf Me.Produto = "AWWE" Then
                    rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\AutoWinWin Express\Setup")
                End If

                ' GetValue returns Nothing when the value is absent, so a missing ini_LocDoc
                ' simply skips this section.
                If rk.GetValue("ini_LocDoc") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocDoc"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocDocumentos = sTmp
                        oValores(0).Campo = "LnkDocAss"
                        oValores(0).Tipo = DbType.String
                        ' The document folder must contain Insurance.jpg, and its full path is
                        ' stored in DocsAuto.LnkDocAss for one fixed object and document code.
                        sLocFich = sTmp & "\Insurance.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                ' A path longer than 255 characters is not written. The update
                                ' still runs with an empty string as the value. For example, a
                                ' 260-character path yields "".
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            ' The condition string selects the single demo row by object code and
                            ' document code.
                            oFunctions.BDActualizar("DocsAuto", oValores, "CodObjeto = '71-95-ZB' AND CodDocAss = '002'")
                        End If

                    End If
                End If

                ' This section is independent of the document section above, so it runs whether or
                ' not ini_LocDoc was found or valid.
                If rk.GetValue("ini_LocImg") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocImg"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocImagens = sTmp
                        oValores(0).Campo = "NomDeseno"
                        oValores(0).Tipo = DbType.String
                        ' The image file name matches the CodObjeto used in the update condition
                        ' below.
                        sLocFich = sTmp & "\71-95-ZB.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = '71-95-ZB'")
                        End If

                    End If
                End If
            End If

            '*******************************************
            If oProp.Idioma = 2 Then
                ' Two separate Ifs instead of ElseIf. Produto can equal only one string, so at
                ' most one key is opened, and rk stays Nothing for any other code.
                If Me.Produto = "AWW" Then
                    rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\AutoWinWin\Setup")
                End If
                If Me.Produto = "AWWE" Then
                    rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\AutoWinWin Express\Setup")
                End If

                ' In this language only the document folder location is recorded, and no DocsAuto
                ' row is updated.
                If rk.GetValue("ini_LocDoc") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocDoc"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocDocumentos = sTmp
                    End If
                End If

                If rk.GetValue("ini_LocImg") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocImg"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocImagens = sTmp
                        oValores(0).Campo = "NomDeseno"
                        oValores(0).Tipo = DbType.String
                        ' Three demo objects are handled in turn. Each file that exists updates
                        ' its own Objectos row, and missing files are skipped without affecting
                        ' the others.
                        sLocFich = sTmp & "\00-XX-11.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = '00-XX-11'")
                        End If

                        ' sLocFich is rebuilt from sTmp, which still holds the ini_LocImg folder.
                        sLocFich = sTmp & "\00-YY-11.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = '00-YY-11'")
                        End If

                        sLocFich = sTmp & "\00-ZZ-11.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = '00-ZZ-11'")
                        End If

                    End If
                End If
            End If


        Catch ex As Exception

        End Try


        ' Runs outside the Try, so it happens even when the registry key is missing or any path
        ' update failed. An exception from these calls reaches the caller.
        oValores(0).Campo = "DatAptTmp"
        oValores(0).Tipo = DbType.DateTime
        oValores(0).Valor = Now.Date
        ' Both tables get DatAptTmp set to today, and the same parameter array is used with an
        ' empty condition string.
        oFunctions.BDActualizar("TempoReq", oValores, "")
        oFunctions.BDActualizar("TempoFunc", oValores, "")
    End Sub

    ''' <summary>
    ''' Same as ActivarAWWEncs, but with a MATS module block. The product field is fixed to "AWW".
    ''' </summary>
    Public Sub ActivarAWWMats()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty

        sTmp = "SCMGDEMO" & "ÿ"
        sTmp = sTmp & "AWW" & "ÿ"

        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        ' Module block: code, today's date, "2".
        sTmp = sTmp & "MATS" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp

        Me.DataFimLicenciamento = Now.Date

        Me.ActivarAWWImagens()

        'NCR071118
        InstalacaoOK()

    End Sub

    ''' <summary>
    ''' Same structure as the other AWW module activations, with a PEDMAN module block after the
    ''' base block.
    ''' </summary>
    Public Sub ActivarAWWPedMan()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty

        sTmp = "SCMGDEMO" & "ÿ"
        sTmp = sTmp & "AWW" & "ÿ"

        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & "PEDMAN" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp

        Me.DataFimLicenciamento = Now.Date

        Me.ActivarAWWImagens()

        'NCR071118
        InstalacaoOK()

    End Sub


    ''' <summary>
    ''' Appends a CORC module block to the current key and changes nothing else: no date, images or
    ''' InstalacaoOK. If ChaveLicenciamento is Nothing, VB's &amp; treats it as an empty string and
    ''' the key starts with "ÿCORCÿ".
    ''' </summary>
    Public Sub ActivarCORC()
        Dim sTmp As String = Me.ChaveLicenciamento
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        ' The base key ends with "2" and no separator, so the separator is added here before the
        ' module code.
        sTmp = sTmp & "ÿ"
        sTmp = sTmp & "CORC" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp

    End Sub

    ''' <summary>
    ''' Same as ActivarCORC, but appends an ENCS block. Calling it twice adds two ENCS blocks,
    ''' because no existing block is checked for.
    ''' </summary>
    Public Sub ActivarENCS()
        Dim sTmp As String = Me.ChaveLicenciamento
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        sTmp = sTmp & "ÿ"
        sTmp = sTmp & "ENCS" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp

    End Sub

    ''' <summary>
    ''' Starts an IWW-family base key. Only "IWWE" adds a product field, so Produto "IWW" produces
    ''' "SCMGDEMOÿ&lt;version&gt;ÿ2ÿ&lt;date&gt;ÿ2" with no product field.
    ''' </summary>
    Public Sub ActivarIWW()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty

        sTmp = "SCMGDEMO" & "ÿ"

        ' No branch exists for "IWW", unlike the AWW and MWW builders.
        If Me.Produto = "IWWE" Then
            sTmp = sTmp & "IWWE" & "ÿ"
        End If

        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp
        Me.DataFimLicenciamento = Now.Date

        ' Uses the IWW image routine, which picks the InnWinWin registry path from Produto.
        Me.ActivarIWWImagens()

        'NCR071118
        InstalacaoOK()

    End Sub

    ''' <summary>
    ''' IWW key with an ENCS module block and no product field, whatever Produto is.
    ''' </summary>
    Public Sub ActivarIWWEncs()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty

        ' The version follows the marker directly, so the field positions differ from AWW and MWW
        ' keys, which carry a product field here.
        sTmp = "SCMGDEMO" & "ÿ"

        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & "ENCS" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp
        Me.DataFimLicenciamento = Now.Date

        Me.ActivarIWWImagens()

        'NCR071118
        InstalacaoOK()

    End Sub

    ''' <summary>
    ''' Same overall flow as ActivarAWWImagens for the IWW products: the registry folders per
    ''' language value, then the date stamping outside the Try. There are no DocsAuto updates, and
    ''' each language has its own list of Objectos codes.
    ''' </summary>
    Private Sub ActivarIWWImagens()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty
        Dim oProp As New Properties
        Dim oValores(0) As Functions.Param
        Dim rk As RegistryKey = Nothing
        Dim sLocFich As String = String.Empty
        oProp.Produto = Me.Produto

        'NCR260616
        'NCR050816
        Try
            ' Language 0 updates the longest list of demo objects, while language 2 uses a shorter
            ' list.
            If oProp.Idioma = 0 Then
                If Me.Produto = "IWW" Then
                    ' A missing key gives Nothing, and the GetValue call below then throws into
                    ' the empty Catch.
                    rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\InnWinWin\Setup")
                ElseIf Me.Produto = "IWWE" Then
                    rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\InnWinWin Express\Setup")
                End If

                ' The document folder is only handed to Properties here, and no table is updated
                ' from it.
                If rk.GetValue("ini_LocDoc") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocDoc"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocDocumentos = sTmp
                    End If
                End If

                If rk.GetValue("ini_LocImg") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocImg"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocImagens = sTmp
                        oValores(0).Campo = "NomDeseno"
                        oValores(0).Tipo = DbType.String

                        ' Each block follows the same pattern: build "<folder>\<code>.jpg", skip
                        ' it if the file is absent, store an empty string if the path exceeds 255
                        ' characters, otherwise store the path in the NomDeseno column of the
                        ' Objectos row with that CodObjeto.
                        sLocFich = sTmp & "\AC-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            ' A BDActualizar exception here leaves the Try, so the rest of the
                            ' image list is skipped, but the date stamping still runs.
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'AC-0000'")
                        End If

                        sLocFich = sTmp & "\BO-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'BO-0000'")
                        End If

                        'NCR130712
                        sLocFich = sTmp & "\CH-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'CH-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\CO-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'CO-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\CO-0000.jpg"
                        ' The same CO-0000.jpg file is assigned to object CO-0001, so both rows
                        ' point to one image.
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'CO-0001'")
                        End If

                        sLocFich = sTmp & "\DU-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'DU-0000'")
                        End If

                        sLocFich = sTmp & "\ED-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'ED-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\ES-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'ES-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\FC-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'FC-0000'")
                        End If

                        sLocFich = sTmp & "\GE-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'GE-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\PU-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'PU-0000'")
                        End If

                        ' The blocks are independent, so their order does not matter. A missing
                        ' file affects only its own row.
                        sLocFich = sTmp & "\RM-0000.jpg" 'NCR171017
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'RM-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\UT-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'UT-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\VT-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'VT-0000'")
                        End If
                    End If
                End If

            End If

            '*************************************************************************
            If oProp.Idioma = 2 Then
                ' Same key choice as language 0. Another Produto leaves rk as Nothing and ends
                ' this section through the Catch.
                If Me.Produto = "IWW" Then
                    rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\InnWinWin\Setup")
                ElseIf Me.Produto = "IWWE" Then
                    rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\InnWinWin Express\Setup")
                End If

                If rk.GetValue("ini_LocDoc") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocDoc"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocDocumentos = sTmp
                    End If
                End If

                If rk.GetValue("ini_LocImg") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocImg"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocImagens = sTmp
                        oValores(0).Campo = "NomDeseno"
                        oValores(0).Tipo = DbType.String

                        ' Language 2 covers only AC, PU, BO, CH, DU, CO, GE, RM, ES, UT and VT, in
                        ' this order. ED, FC and CO-0001 are not touched.
                        sLocFich = sTmp & "\AC-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'AC-0000'")
                        End If

                        sLocFich = sTmp & "\PU-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'PU-0000'")
                        End If

                        sLocFich = sTmp & "\BO-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'BO-0000'")
                        End If

                        'NCR130712
                        sLocFich = sTmp & "\CH-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'CH-0000'")
                        End If

                        sLocFich = sTmp & "\DU-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'DU-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\CO-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'CO-0000'")
                        End If

                        sLocFich = sTmp & "\GE-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'GE-0000'")
                        End If

                        sLocFich = sTmp & "\RM-0000.jpg" 'NCR171017
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'RM-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\ES-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'ES-0000'")
                        End If

                        sLocFich = sTmp & "\UT-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'UT-0000'")
                        End If

                        'NCR170512
                        sLocFich = sTmp & "\VT-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'VT-0000'")
                        End If
                    End If
                End If

            End If

        Catch ex As Exception

        End Try


        ' Runs whatever happened in the Try, as in the AWW routine: both tables get today's
        ' DatAptTmp, with an empty condition string.
        oValores(0).Campo = "DatAptTmp"
        oValores(0).Tipo = DbType.DateTime
        oValores(0).Valor = Now.Date
        oFunctions.BDActualizar("TempoReq", oValores, "")
        oFunctions.BDActualizar("TempoFunc", oValores, "")

    End Sub

    ''' <summary>
    ''' IWW key with a MATS module block. As in the other IWW module builders, no product field
    ''' follows the marker.
    ''' </summary>
    Public Sub ActivarIWWMats()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty
        '                        Mats   |  mail sdr | eCommerce | processos

        sTmp = "SCMGDEMO" & "ÿ"
        ' The version comes straight after "SCMGDEMOÿ" because no product field is written.
        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & "MATS" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp

        Me.DataFimLicenciamento = Now.Date

        Me.ActivarIWWImagens()

        'NCR071118
        InstalacaoOK()

    End Sub

    ''' <summary>
    ''' IWW key with a PEDMAN module block, with the same field layout as ActivarIWWMats.
    ''' </summary>
    Public Sub ActivarIWWPedMan()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty
        sTmp = "SCMGDEMO" & "ÿ"

        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & "PEDMAN" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp

        Me.DataFimLicenciamento = Now.Date

        Me.ActivarIWWImagens()

        'NCR071118
        InstalacaoOK()

    End Sub


    ''' <summary>
    ''' Appends a MATS module block to the current key, as ActivarCORC does. It does not reset the
    ''' end date or touch the database, so it relies on a key already built by another routine.
    ''' </summary>
    Public Sub ActivarMATS()
        Dim sTmp As String = Me.ChaveLicenciamento
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        sTmp = sTmp & "ÿ"
        sTmp = sTmp & "MATS" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp

    End Sub


    ''' <summary>
    ''' Starts an MWW or MWWE base key, then runs ActivarMWWImagens and InstalacaoOK. Any other
    ''' Produto leaves the product field out.
    ''' </summary>
    Public Sub ActivarMWW()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty
        '                        Mats   |  mail sdr | eCommerce | processos

        sTmp = "SCMGDEMO" & "ÿ"

        ' Exact, case-sensitive match, as in ActivarAWW.
        If Me.Produto = "MWW" Then
            sTmp = sTmp & "MWW" & "ÿ"
        ElseIf Me.Produto = "MWWE" Then
            sTmp = sTmp & "MWWE" & "ÿ"
        End If

        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp
        Me.DataFimLicenciamento = Now.Date

        ' MWW products use their own image routine, which reads the TorneLin setup key.
        Me.ActivarMWWImagens()

        'NCR071118
        InstalacaoOK()

    End Sub

    ''' <summary>
    ''' MWW key with an ENCS module block. The product field is fixed to "MWW", even for "MWWE".
    ''' </summary>
    Public Sub ActivarMWWEncs()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty
        '                        Mats   |  mail sdr | eCommerce | processos

        sTmp = "SCMGDEMO" & "ÿ"

        ' Hard-coded product field, while ActivarMWWImagens still follows Produto for the registry
        ' path.
        sTmp = sTmp & "MWW" & "ÿ"

        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & "ENCS" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"
        ' Replaces the whole key and sets the end date to today, discarding any previously
        ' appended modules.
        Me.ChaveLicenciamento = sTmp
        Me.DataFimLicenciamento = Now.Date

        Me.ActivarMWWImagens()

        'NCR071118
        InstalacaoOK()

    End Sub

    ''' <summary>
    ''' Path updates for the MWW products. Unlike the AWW and IWW routines, it opens the key once
    ''' and checks it for Nothing, so a missing key skips the registry section without raising an
    ''' exception. The language test is combined into each image condition.
    ''' </summary>
    Private Sub ActivarMWWImagens()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty
        Dim oValores(0) As Functions.Param
        Dim oProp As New Properties
        Dim rk As RegistryKey = Nothing
        Dim sLocFich As String = String.Empty
        oProp.Produto = Me.Produto


        'NCR050816
        Try
            ' The registry path is chosen from Produto. Any other code leaves rk as Nothing, and
            ' the guard below skips everything up to the date stamping.
            If Me.Produto = "MWW" Then
                rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\TorneLin\Setup")
            ElseIf Me.Produto = "MWWE" Then
                rk = Registry.CurrentUser.OpenSubKey("Software\Cyberen\TorneLin Express\Setup")
            End If

            If rk IsNot Nothing Then
                ' The document folder is read for every language value, not just 0 and 2, and it
                ' is only passed to Properties.
                If rk.GetValue("ini_LocDoc") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocDoc"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocDocumentos = sTmp
                    End If
                End If

                'NCR191116
                If oProp.Idioma = 0 AndAlso rk.GetValue("ini_LocImg") IsNot Nothing Then
                    ' Reached only when the language is 0 and ini_LocImg exists. Five demo objects
                    ' are updated: BO, CP, ES, GE and PU.
                    sTmp = CStr(rk.GetValue("ini_LocImg"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocImagens = sTmp
                        oValores(0).Campo = "NomDeseno"
                        oValores(0).Tipo = DbType.String

                        sLocFich = sTmp & "\BO-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            ' Same 255-character rule as the other routines: an overlong path
                            ' stores an empty string, but the row is still updated.
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'BO-0000'")
                        End If

                        sLocFich = sTmp & "\CP-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'CP-0000'")
                        End If

                        sLocFich = sTmp & "\ES-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'ES-0000'")
                        End If

                        sLocFich = sTmp & "\GE-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'GE-0000'")
                        End If

                        sLocFich = sTmp & "\PU-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'PU-0000'")
                        End If
                    End If
                End If
                ' Language 2 uses a separate test rather than ElseIf. The two values exclude each
                ' other, so at most one of these sections runs, and it updates only BO and GE.
                If oProp.Idioma = 2 AndAlso rk.GetValue("ini_LocImg") IsNot Nothing Then
                    sTmp = CStr(rk.GetValue("ini_LocImg"))
                    If System.IO.Directory.Exists(sTmp) Then
                        oProp.LocImagens = sTmp
                        oValores(0).Campo = "NomDeseno"
                        oValores(0).Tipo = DbType.String

                        sLocFich = sTmp & "\BO-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'BO-0000'")
                        End If

                        sLocFich = sTmp & "\GE-0000.jpg"
                        If File.Exists(sLocFich) Then
                            'NCR261217
                            If sLocFich.Length > 255 Then
                                oValores(0).Valor = ""
                            Else
                                oValores(0).Valor = sLocFich
                            End If
                            oFunctions.BDActualizar("Objectos", oValores, "CodObjeto = 'GE-0000'")
                        End If

                    End If
                End If

            End If
        Catch ex As Exception

        End Try

        ' Outside the Try, so a missing registry key or failed path update never prevents today's
        ' date being written to TempoReq and TempoFunc.
        oValores(0).Campo = "DatAptTmp"
        oValores(0).Tipo = DbType.DateTime
        oValores(0).Valor = Now.Date
        oFunctions.BDActualizar("TempoReq", oValores, "")
        oFunctions.BDActualizar("TempoFunc", oValores, "")

    End Sub


    ''' <summary>
    ''' MWW key with a MATS module block. The product field is fixed to "MWW", then the MWW image
    ''' routine and InstalacaoOK run as in the other starters.
    ''' </summary>
    Public Sub ActivarMWWMats()
        Dim oFunctions As New Functions
        oFunctions.Produto = Me.Produto
        Dim sTmp As String = String.Empty

        sTmp = "SCMGDEMO" & "ÿ"
        sTmp = sTmp & "MWW" & "ÿ"
        sTmp = sTmp & My.Application.Info.Version.ToString & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2" & "ÿ"
        sTmp = sTmp & "MATS" & "ÿ"
        sTmp = sTmp & oFunctions.FSetData(Now.Date) & "ÿ"
        sTmp = sTmp & "2"

        Me.ChaveLicenciamento = sTmp
        Me.DataFimLicenciamento = Now.Date

        Me.ActivarMWWImagens()

        'NCR071118
        InstalacaoOK()

    End Sub


End Class
