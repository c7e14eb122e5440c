' Holds the process-wide state of the program: database handles, workspaces, recordsets, flags and
' parameters, plus Win32 and registry declarations. The lookup functions (Procuraverba, ProcuraUF,
' ProcuraMascaraLotacao, LeDataReferencia) each build a SQL string and open a snapshot through
' supCreateRecordset against a DAO/ODBC database pair. Each then reads at most one row, closes the
' recordset and returns an empty string when nothing matches. The connection-string helpers pass
' the PWD value through supCriptografaXOR, keyed by UID. RetornaConnStringParaBancoDados also
' retargets DATABASE and appends a COMPAT option read from the INI file named by
' glbCaminhoArquivoINI. GPsupAnexaTabelaODBC links an ODBC table into a local DAO database and,
' for FOTO, can rebuild the company .Mdb file.
Imports VBLibrary
Imports SULibrary
Imports GP.Toast
Imports GARMETIX.GP.Utils

Partial Public Module modComum

    Public Const ACERTO_HEIGHT_BARRA As Short = 160

    ''' <summary>
    ''' Twelve month names, each padded to exactly 9 characters, so MesExtenso can cut one out by
    ''' position.
    ''' </summary>
    Public Const MESES = "Janeiro  FevereiroMarço    Abril    Maio     Junho    Julho    Agosto   Setembro Outubro  Novembro Dezembro "


    Public Const TAMANHO_NOME_MAE As Short = 60
    Public Const TAMANHO_NOME_PAI As Short = 60
    Public Const TAMANHO_NOME_PESSOA As Short = 60


    Public arrayVerbaApontador() As VerbaApontador
    Public arrayVerbaFicha() As VerbaFicha
    Public arrayVerbaSequencia() As VerbaSequencia

    Public dynSegurancaVerba As DAORecordset

    Public Const glbChaveAD = "CHAVE_ACTIVE_DIRECTORY_AQUI_0000"

    Public Const CONST_ARQUIVO_NOVIDADES = "NovidadesGP.xml"

    ''' <summary>
    ''' Globals shared by every module; the lookups below read
    ''' glbDataBaseEmpresa/glbDatabaseEmpresaODBC and glbDataBaseODBC, so those must be open before
    ''' any lookup is called.
    ''' </summary>
    Public glbArqErrosAberto As Short
    Public glbArqIntegracaoAberto As Short
    Public glbBancoAberto As Short
    Public glbBotaoCancela As Short
    Public glbCaminhoArquivoINI As String = ""
    Public glbCaption As String = ""
    Public glbCdEmpresa As Short
    Public glbcdEventoInstrucao As Short
    Public glbCdMatricula As String = ""
    Public glbchUnica As String = ""
    Public glbcdOrganogramaPrincipal As Short
    Public glbContextIDFuncao As Double
    Public glbDiretorioTemp As String = ""

    Public JanelasAtivas As clsJanelasAtivas
    Public glbDataBaseEmpresa As DAODatabase
    Public glbDatabaseEmpresaODBC As DAODatabase
    Public glbDataBaseODBCPP As DAODatabase
    Public glbDataBasePP As DAODatabase
    Public glbDatabaseWork As DAODatabase
    Public glbDataBaseWorkODBC As DAODatabase
    Public NomeDatabaseGPWork As String
    Public glbdtCalendario
    Public glbDynasetAberto As Short
    Public glbDSN As String = ""
    Public glbDtRef As String = ""
    Public glbExercicio As Short
    Public glbHabiltaConsultaDemAtivos As Short
    Public glbHrsDiaJornadaEscala As Double
    Public glbhWnd As Integer
    Public glbLeftCalendario As Integer
    Public glbMsg As String = ""

    Public glbNomeEmpresa As String = ""
    Public glbNrUsuario As Short
    Public glbParametro As String = ""
    Public glbParametro1 As String = ""
    Public glbParametroIndMatProc As String = ""
    Public glbPlataformaPP As DAODatabase
    Public glbPWD As String = ""
    Public glbQtdCampos As Short
    Public glbRotinaBeginTrans As String = ""
    Public glbSlrFixoFaixaMes As Double
    Public glbSql1 As String = ""
    Public glbSql2 As String = ""
    Public glbSqContrato As Short
    Public glbTopCalendario As Integer
    Public glbTotalErros As Integer
    Public glbTotalRegistros As Integer
    Public glbUFPrefeitura As String = ""
    Public glbUID As String = ""
    Public glbVerbas13Slr() As Short
    Public glbWorkSpaceEmpresa As DAOWorkspace
    Public glbWorkSpaceWork As DAOWorkspace
    Public glcDataCalculo As String = ""
    Public glcDependentesIRRF As Short
    Public glcDtPagto As String = ""
    Public glcDtRescisao As String = ""
    Public glcDtSaldoSalario As String = ""
    Public glcForm_ValorComplemento As Double
    Public glcForm_ValorEtapa As Double
    Public glcRegistroResc As Short
    Public glcUltimoDiaMes As Short
    Public glfPeriodoAquisicaoFaltaAfast() As tyfPeriodoFaltaAfast
    Public locArrayInstalacaoCalendario() As typInstalacaoCalendario
    Public locCampoIndicador(,) As String
    Public locDtPagtoFolha As String = ""
    Public locFile As Short
    Public locPlataformaCP As Short
    Public sncFuncionario As DAORecordset
    Public snpInstalacao14s As DAORecordset
    Public snpInstalacaoGeral As DAORecordset
    Public snpWork As DAORecordset
    Public snpWork1 As DAORecordset
    Public TabBoletim() As glbBoletim
    Public x As Short
    Public glbActiveDirectory As String = ""
    Public GlbClienteCustomizado As String = ""

    Public glbFrmReciboConcessao As Boolean
    Public glbTrataBeneficiario As Boolean
    Public glbImprimeFormula As Boolean
    Public glbDataBaseFilter As DAODatabase
    Public locWorkSpaceEmpresa As DAOWorkspace
    Public locModuloSistema As Boolean
    Private locFactoryTriggerTCE As ITriggerTCE
    ''' <summary>
    ''' Backing field for glbInstanciaProgresso; only the property should create it.
    ''' </summary>
    Private glbInstanciaProgresso_lazy As clsWait
    Public LocJanelaInstanciaProgresso As Boolean
    Public glbImprimeFichaFinanceira As Boolean

    ''' <summary>
    ''' Win32 message and flag values for the folder-browse dialog and its tree view, e.g.
    ''' BFFM_SETSELECTION = 1024 + &amp;H66 = 1126 and TVM_SELECTITEM = &amp;H1100 + 11 = 4363.
    ''' </summary>
    Public Const WM_USER As Short = 1024
    Public Const BFFM_INITIALIZED As Short = 1
    Public Const BFFM_SETSELECTIONA = (WM_USER + &H66)
    Public Const BFFM_SETSELECTION = (WM_USER + &H66)
    Public Const BFFM_SELCHANGED = 2
    Public Const TV_FIRST As Short = &H1100
    Public Const TVGN_CARET As Short = 9
    Public Const TVM_ENSUREVISIBLE As Short = (TV_FIRST + 20)
    Public Const TVM_GETNEXTITEM As Short = (TV_FIRST + 10)
    Public Const TVM_SELECTITEM As Short = (TV_FIRST + 11)
    Public Const REG_SZ = 1
    Public Const REG_DWORD = 4
    ''' <summary>
    ''' HKEY_LOCAL_MACHINE is the predefined handle &amp;H80000002 written as a signed 32-bit value.
    ''' </summary>
    Public Const HKEY_LOCAL_MACHINE = -2147483646
    Public Const KEY_QUERY_VALUE As Short = 1
    Public Const KEY_SET_VALUE As Short = 2
    Public Const KEY_ALL_ACCESS As Short = 63
    Public Const REG_OPTION_NON_VOLATILE As Short = 0
    Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidList As Integer, ByVal lpBuffer As String) As Integer
    Declare Function PostMessage Lib "user32" Alias "PostMessageA" (ByVal hwnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByVal lParam As Integer) As Integer
    Declare Sub Sleep Lib "kernel32.dll" (ByVal dwMilliseconds As Integer)
    Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
    Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByVal lpSecurityAttributes As Integer, ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer
    Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
    ''' <summary>
    ''' RegSetValueExString and RegSetValueExLong are two declarations of the same RegSetValueExA
    ''' export, so a string and an Integer passed by reference can each be sent as lpValue.
    ''' </summary>
    Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpValue As String, ByVal cbData As Integer) As Integer
    Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpValue As Integer, ByVal cbData As Integer) As Integer
    Declare Function GetSystemMenu Lib "user32" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Declare Function RemoveMenu Lib "user32" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    Public GlbMascara As String = ""

    Public glbFichaFinanceirainModulo As String = ""

    Public glbTabelaWorkBeneficiario As String = ""

    Public LocModulo As String = ""

    ''' <summary>
    ''' Created once when the module is first used and shared by all callers.
    ''' </summary>
    Public Toast As New Global.GP.Toast.Toast

    ''' <summary>
    ''' Lazily creates the progress window object on first read; assigning Nothing makes the next
    ''' read create a fresh clsWait.
    ''' </summary>
    Public Property glbInstanciaProgresso As clsWait
        Get
            If glbInstanciaProgresso_lazy Is Nothing Then
                glbInstanciaProgresso_lazy = New clsWait
            End If
            Return glbInstanciaProgresso_lazy
        End Get
        Set(value As clsWait)
            glbInstanciaProgresso_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Opens sKeyName under HKEY_CURRENT_USER with set-value rights, hands the handle, value name,
    ''' type and value to Registry_SetValueEx, then closes the handle; the API return codes are not
    ''' checked.
    ''' </summary>
    Public Sub Registry_SetKeyValue(ByRef sKeyName As String, ByRef sValueName As String, ByVal vValueSetting As Object, ByVal lValueType As Integer)

        Dim hKey As Integer
        RegOpenKeyEx(HKEY_CURRENT_USER, sKeyName, 0, KEY_SET_VALUE, hKey)
        Registry_SetValueEx(hKey, sValueName, lValueType, vValueSetting)
        RegCloseKey(hKey)

    End Sub

    ''' <summary>
    ''' Creates the key, or opens it if it already exists, under the given predefined key as
    ''' non-volatile with full access. The handle is closed at once, so the only result is that the
    ''' key exists.
    ''' </summary>
    Public Sub Registry_CreateNewKey(ByRef sNewKeyName As String, ByVal lPredefinedKey As Integer)

        Dim hNewKey As Integer
        Dim lRetVal As Integer
        lRetVal = RegCreateKeyEx(lPredefinedKey, sNewKeyName, 0, vbNullString, REG_OPTION_NON_VOLATILE, KEY_ALL_ACCESS, 0, hNewKey, lRetVal)

        RegCloseKey(hNewKey)

    End Sub

    ''' <summary>
    ''' Returns pfn unchanged as an Integer.
    ''' </summary>
    Public Function FARPROC(ByVal pfn As Integer) As Integer

        FARPROC = pfn

    End Function

    ''' <summary>
    ''' True only for Null or a string of exactly one space; "" and "  " give False.
    ''' </summary>
    Public Function IsNullOrSpace(ByVal parValor As Object) As Boolean

        If IsNull(parValor) Then
            IsNullOrSpace = True
        ElseIf CStr(parValor) = " " Then
            IsNullOrSpace = True
        Else
            IsNullOrSpace = False
        End If

    End Function

    ''' <summary>
    ''' True for Null or a value whose string form is ""; a single space gives False.
    ''' </summary>
    Public Function IsNullOrEmpty(ByVal parValor) As Boolean

        If IsNull(parValor) Then
            IsNullOrEmpty = True
        ElseIf CStr(parValor) = "" Then
            IsNullOrEmpty = True
        Else
            IsNullOrEmpty = False
        End If

    End Function

    ''' <summary>
    ''' Combines the two tests above: Null, "" or exactly one space give True; longer runs of spaces
    ''' give False.
    ''' </summary>
    Public Function IsNullOrEmptyOrSpace(ByVal parValor) As Boolean

        If IsNull(parValor) Then
            IsNullOrEmptyOrSpace = True
        ElseIf CStr(parValor) = "" Then
            IsNullOrEmptyOrSpace = True
        ElseIf CStr(parValor) = " " Then
            IsNullOrEmptyOrSpace = True
        Else
            IsNullOrEmptyOrSpace = False
        End If

    End Function

    ''' <summary>
    ''' Null gives True; a numeric value equal to zero gives True; any non-numeric value, e.g.
    ''' "abc", gives False rather than raising.
    ''' </summary>
    Public Function IsNullOrZero(ByVal parValor) As Boolean

        If IsNull(parValor) Then
            IsNullOrZero = True
        ElseIf VB6Methods.IsNumeric6(parValor) Then
            If parValor = 0 Then
                IsNullOrZero = True
            Else
                IsNullOrZero = False
            End If
        Else
            IsNullOrZero = False
        End If

    End Function

    ''' <summary>
    ''' Keeps only ASCII digits and letters A–Z/a–z and returns them uppercased, e.g. "Março 1-B"
    ''' becomes "MARO1B", because "ç", the space and "-" fall outside the ranges tested.
    ''' </summary>
    Public Function funTiraCaracetereEspecialEspacos(ByVal pLinha As String)

        Dim x As Short
        Dim carac As String 'Variável para controle das partes validas de uma linha
        Dim linhanova As String 'Variável que armazena as parte validas que obedecem o número de colunas

        carac = ""
        linhanova = ""

        For x = 1 To VB6Methods.Len6(pLinha)

            carac = Mid(pLinha, x, 1)

            'Se for número 0 a 9 ou letras a A ou A a Z monte a variável com as partes validas
            If (Asc(carac) >= 48 And Asc(carac) <= 57) Or (Asc(carac) >= 65 And Asc(carac) <= 90) Or (Asc(carac) >= 97 And Asc(carac) <= 122) Then
                linhanova = linhanova & carac
            End If
        Next x

        'converte a linhanova para maiúsculas

        funTiraCaracetereEspecialEspacos = UCase(linhanova)


    End Function

    ''' <summary>
    ''' GetTempPath fills the 250-space buffer and returns the number of characters written, so Left
    ''' cuts off the unused padding.
    ''' </summary>
    Public Function DiretorioTemp() As String

        Dim NrDirTemp As Integer
        Dim Tempo As String
        Tempo = Space(250)
        NrDirTemp = GetTempPath(VB6Methods.Len6(Tempo), Tempo)
        Tempo = Left(Tempo, NrDirTemp)
        DiretorioTemp = Tempo

    End Function

    ''' <summary>
    ''' An empty PWD returns the string unchanged. Otherwise PWD is replaced by
    ''' supCriptografaXOR(PWD, UID), so the same UID must be present in the string.
    ''' </summary>
    Public Function RetornaConnStringSenhaCriptografada(ByVal parConnString As String) As String

        Dim lcPWD As String
        Dim lcUID As String

        lcPWD = supRetornaParametro(parConnString, "PWD", "")

        ' Senha criptografa

        If lcPWD = "" Then
        Else

            lcUID = supRetornaParametro(parConnString, "UID", "")

            ' Descriptografa senha
            parConnString = supGravaParametro(parConnString, "PWD", supCriptografaXOR(lcPWD, lcUID))

        End If

        RetornaConnStringSenhaCriptografada = parConnString

    End Function

    ' Retona uma ConnString já ajustada para abrir o banco de dados de interesse
    Public Function RetornaConnStringParaBancoDados(ByVal parBancoDados As String) As String

        Dim lcConnStringAux As String
        Dim lcPWD As String
        Dim lcUID As String

        lcConnStringAux = ""

        lcPWD = supRetornaParametro(glbDataBaseODBC.Connect, "PWD", "")

        ' Senha criptografada
        If lcPWD <> "" Then
            lcUID = supRetornaParametro(glbDataBaseODBC.Connect, "UID", "")
            lcConnStringAux = supGravaParametro(glbDataBaseODBC.Connect, "PWD", supCriptografaXOR(lcPWD, lcUID))
        Else
            lcConnStringAux = glbDataBaseODBC.Connect
        End If

        RetornaConnStringParaBancoDados = supGravaParametro(lcConnStringAux, "DATABASE", parBancoDados) & funLeCompatINI_SC()

    End Function

    ''' <summary>
    ''' Reads key COMPAT of section [ODBC] from the INI file into a 255-character buffer. The API
    ''' ends the value with Chr(0), so a terminator at position 1 means an empty or absent value and
    ''' the function returns "".
    ''' </summary>
    Private Function funLeCompatINI_SC() As String

        Dim lcRet As String
        Dim lcRetorno As String
        Dim lcTamanho As Integer

        ' ----- Lê arquivo INI 'SC'
        lcRetorno = ""

        lcTamanho = 255
        lcRet = Space(lcTamanho)

        GetPrivateProfileString("ODBC", "COMPAT", "", lcRet, lcTamanho, glbCaminhoArquivoINI)

        If InStr(lcRet, Chr(0)) > 1 Then
            lcRetorno = ";COMPAT=" & Left(lcRet, InStr(lcRet, Chr(0)) - 1)
        End If

        funLeCompatINI_SC = lcRetorno

    End Function

    ''' <summary>
    ''' Val keeps the SQL numeric: text such as "12A" becomes 12 and non-numeric text becomes 0.
    ''' PParametro "C" returns tpCategoria, "R" returns tpReferencia, and "A" or anything else
    ''' returns dsVerba. A missing row or a failed query returns "".
    ''' </summary>
    Public Function Procuraverba(ByVal PVerba As String, Optional ByVal PParametro As String = "A") As String

        Dim varAux As DAORecordset
        Dim varSelect As String
        varSelect = "Select * from Verba where cdVerba = " & Val(PVerba)

        Procuraverba = ""

        If supCreateRecordset(varSelect, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, opSnapshot, glbPlataforma, varAux) = CF_OK Then
            If Not varAux.EOF Then
                Select Case PParametro
                    Case "A"
                        Procuraverba = varAux!dsVerba.value
                    Case "C"
                        Procuraverba = varAux!tpCategoria.value
                    Case "R"
                        Procuraverba = varAux!tpReferencia.value
                    Case Else
                        Procuraverba = varAux!dsVerba.value
                End Select
            End If

            varAux.Close()
        End If

    End Function

    Public Function ProcuraUF(ByVal CPais As String, ByVal CUF As String) As String

        Dim varAux As DAORecordset

        ProcuraUF = ""

        ' Validacao Geral
        glbSQL = "SELECT TOP 1 cdPais, sgUF, nmUF, cdUF FROM UnidadeFederacao where "
        glbSQL = glbSQL & If(CPais = "0", "", "cdPais=" & Val(CPais) & " and ")
        If IsNumeric(CUF) Then
            glbSQL = glbSQL & "cdUF=" & CUF
        Else
            glbSQL = glbSQL & "sgUF='" & Replace(CUF, "'", "''") & "'"
        End If
        ' Fim Validacao Geral

        If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, opSnapshot, glbPlataforma, varAux) = CF_OK Then
            If Not varAux.EOF Then
                ' Result packs sgUF, nmUF, cdUF and cdPais in that order, separated by "@", so
                ' callers split on "@" by position.
                ProcuraUF = varAux!sgUF.value & "@" & varAux!nmUF.value & "@" & varAux!cdUF.value & "@" & varAux!cdPais.value
            End If

            varAux.Close()
        End If

    End Function

    Public Function ProcuraMascaraLotacao(ByVal ParOrganograma As String) As String
        Dim varAux As DAORecordset


        ProcuraMascaraLotacao = ""
        ' Val forces a numeric key; a non-numeric argument searches organogram 0. A missing row or
        ' a failed query leaves the result "".
        glbSQL = "select * from Organograma where cdOrganograma = " & Val(ParOrganograma)


        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, opSnapshot, glbPlataforma, varAux) = CF_OK Then
            If Not varAux.EOF Then
                ProcuraMascaraLotacao = varAux!dsMascara.value
            End If

            varAux.Close()
        End If
    End Function

    Public Function MesExtenso(ByVal PMes As Short) As String

        ' Each name is 9 characters, so month n starts at n*9-8, e.g. 3 gives start 19 and "Março
        ' " with its trailing spaces kept. Only 1 to 12 fall inside the constant.
        MesExtenso = Mid$(MESES, (PMes * 9) - 8, 9)

    End Function

    Public Function LimpaDados(ByVal parCampo As String, ByVal parConsiste As Short) As String

        ' Parametro:  1. parCampo
        '               .Campo contendo os dados a serem higienizados

        '             2. parConsiste
        '                0 - Valida nomes, numeros
        '                1 - Valida nomes, numeros e espaços
        '                2 - Valida numeros

        Dim x As Short
        Const letras As String = "ABCDEFGHIJKLMNOPQRSTUVWXYZ"
        Const numeros As String = "0123456789"
        Dim txtCampo As String


        ' Early returns: blank input gives "0" in mode 2 and the input itself otherwise. Any text
        ' containing "@" and any single character are returned untouched, with no filtering.
        If Trim(parCampo) = "" Then
            If parConsiste = 2 Then
                LimpaDados = "0"
            Else
                LimpaDados = parCampo
            End If
        ElseIf InStr(1, parCampo, "@") > 0 Then
            LimpaDados = parCampo
        ElseIf VB6Methods.Len6(parCampo) = 1 Then
            LimpaDados = parCampo
        Else

            txtCampo = ""

            LimpaDados = ""
            ' Traced with "Av.Paulista,  100": mode 0 gives "Av Paulista 100", mode 1 gives "Av
            ' Paulista " with digits dropped, and mode 2 gives "100". Any other parConsiste value
            ' keeps nothing and returns "".
            For x = 1 To VB6Methods.Len6(parCampo)
                If parConsiste = 0 Or parConsiste = 1 Then
                    ' In modes 0 and 1 a space is added only when the text built so far does not
                    ' already end in one, so runs of spaces collapse to one; a leading space is
                    ' kept once.
                    If Mid(parCampo, x, 1) = " " Then
                        If VB6Methods.Len6(txtCampo) > 0 Then
                            If Mid(txtCampo, VB6Methods.Len6(txtCampo), 1) = " " Then
                                GoTo LimpaDados_Continue
                            Else
                                txtCampo = txtCampo & Mid(parCampo, x, 1)
                            End If
                        Else
                            txtCampo = txtCampo & Mid(parCampo, x, 1)
                        End If
                    End If
                    ' A period is dropped but becomes a space when the next character is not a
                    ' space, so "Av.Paulista" splits into two words; this space is added even
                    ' after an existing one.
                    If Mid(parCampo, x, 1) = "." Then
                        If Mid(parCampo, x + 1, 1) <> " " Then
                            txtCampo = txtCampo & " "
                        End If
                    End If
                    ' UCase is used only for the lookup; the original case is kept. Letters
                    ' outside A–Z, such as "ã", are dropped, so "João" becomes "Joo".
                    If InStr(1, letras, UCase(Mid(parCampo, x, 1))) > 0 Then
                        txtCampo = txtCampo & Mid(parCampo, x, 1)
                    End If
                    If parConsiste = 0 Then
                        If InStr(1, numeros, UCase(Mid(parCampo, x, 1))) > 0 Then
                            txtCampo = txtCampo & Mid(parCampo, x, 1)
                        End If
                    End If
                End If
                If parConsiste = 2 Then
                    If InStr(1, numeros, UCase(Mid(parCampo, x, 1))) > 0 Then
                        txtCampo = txtCampo & Mid(parCampo, x, 1)
                    End If
                End If
LimpaDados_Continue:
            Next x
            LimpaDados = txtCampo
        End If

    End Function


    ''' <summary>
    ''' Returns dtFolha from the first Empresa row and stores cdEventoInstrucao in
    ''' glbcdEventoInstrucao as a side effect. An empty table or a failed query gives "" and 0.
    ''' </summary>
    Public Function LeDataReferencia() As String
        '*************************************************************************
        '* Objetivo.:  Ler a data de referencia do sistema para a empesa
        '* Documento.: 04005020.DOC
        '*************************************************************************

        Dim varDtRef As DAORecordset

        ' +---------------+
        ' | Monta Selects |
        ' +---------------+

        glbSQL = "Select * from Empresa"

        If supCreateRecordset(glbSQL, CF_TEXTO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, opSnapshot, glbPlataforma, varDtRef) = CF_OK Then
            If Not varDtRef.EOF Then
                ' If the first row belongs to another company, the user is warned and both ODBC
                ' databases are closed. The return value is not assigned in that branch and
                ' glbcdEventoInstrucao keeps its previous value.
                If varDtRef!cdEmpresa.value <> glbCdEmpresa Then
                    supSMsgBox("Acesso negado! A empresa " & varDtRef!cdEmpresa.value & " não está no diretório correto.", 16)
                    ' On Error Resume Next stays in effect for the rest of the function, so the
                    ' second Close on this recordset below does not raise.
                    On Error Resume Next
                    varDtRef.Close()
                    ' Fecha O Database Gerado Para ODBC
                    glbDatabaseEmpresaODBC.Close()
                    glbDataBaseODBC.Close()
                Else
                    LeDataReferencia = varDtRef!dtFolha.value
                    glbcdEventoInstrucao = varDtRef!cdEventoInstrucao.value
                End If
            Else
                LeDataReferencia = ""
                glbcdEventoInstrucao = 0
            End If
            varDtRef.Close()
        Else
            LeDataReferencia = ""
            glbcdEventoInstrucao = 0
        End If

    End Function

    ''' <summary>
    ''' Builds a linked TableDef with the same local and source name, whose connect string comes
    ''' from parDatabaseODBC through supTrataStringConexao. Returns CF_OK, or CF_ERRO from the
    ''' handler.
    ''' </summary>
    Public Function GPsupAnexaTabelaODBC(ByVal parDataBase As DAODatabase, ByVal parDatabaseODBC As DAODatabase, ByVal parNomeTabela As String, ByVal parSobregrava As Short, ByVal parExibeErro As Short, ByVal PEmpresa As Object) As Short

        Dim varAnexaTable As New DAOTableDef

        On Error GoTo GPsupAnexaTabelaODBC_ERRO

        GPsupAnexaTabelaODBC = CF_OK

        varAnexaTable.Name = parNomeTabela
        varAnexaTable.SourceTableName = parNomeTabela
        varAnexaTable.Connect = supTrataStringConexao(parDatabaseODBC.Connect)
        varAnexaTable.Attributes = 1073741824

        ' +------------------+
        ' | Sobrepoem tabela |
        ' +------------------+
        If parSobregrava = CF_SIM Then
            ' From here on, errors are skipped instead of jumping to the handler, so with
            ' parSobregrava = CF_SIM the function returns CF_OK whatever happens next. The retry
            ' below depends on this: without overwrite, the first failed Append goes straight to
            ' the handler.
            On Error Resume Next
            parDataBase.Execute("DROP TABLE " & parNomeTabela)
        End If

        ' Only FOTO is appended in this function; the link is tried twice on parDataBase before
        ' the company database is rebuilt.
        If UCase(parNomeTabela) = "FOTO" Then

            Err.Number = 0
            parDataBase.TableDefs.Append(varAnexaTable)

            If Err.Number <> 0 Then
                Err.Number = 0
                parDataBase.TableDefs.Append(varAnexaTable)

                If Err.Number <> 0 Then

                    'TABELA FOTO NÃO EXISTE NO BANCO, DEVE-SE FECHÁ-LO E RECRIÁ-LO
                    '(VER ANALOGIA COM ESSE CÓDIGO NA FUNÇÃO supAbreDataBase da modSULIB)
                    glbDataBaseEmpresa.Close()
                    ' Path: glbPathDatabase, then "\" ("/" when it starts with "Provider=S",
                    ' nothing when it already ends in "\"), the four-digit company code, "\" (or
                    ' "/emp"), the name and ".Mdb". For example, "C:\Dados" with company 7 and
                    ' name GP gives "C:\Dados\0007\GP.Mdb".
                    Kill(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", IIf(Left(glbPathDatabase, 10) = "Provider=S", "/", "\")) & Format(glbCdEmpresa, "0000") & IIf(Left(glbPathDatabase, 10) = "Provider=S", "/emp", "\") & glbNomeBancoDadosGP & ".Mdb")

                    ' The company file is deleted, created empty, closed and reopened, so
                    ' glbDataBaseEmpresa points at the new file before FOTO is linked into it.
                    ' Every other table of the old file is gone.
                    glbDataBaseEmpresa = VB6Methods.DBEngine6.CreateDatabase(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", IIf(Left(glbPathDatabase, 10) = "Provider=S", "/", "\")) & Format(glbCdEmpresa, "0000") & IIf(Left(glbPathDatabase, 10) = "Provider=S", "/emp", "\") & glbNomeBancoDadosGP & ".Mdb", ";LANGID=0x0809;CP=1252;COUNTRY=0")
                    glbDataBaseEmpresa.Close()
                    glbDataBaseEmpresa = VB6Methods.DBEngine6.OpenDatabase(glbPathDatabase & IIf(Right(glbPathDatabase, 1) = "\", "", IIf(Left(glbPathDatabase, 10) = "Provider=S", "/", "\")) & Format(glbCdEmpresa, "0000") & IIf(Left(glbPathDatabase, 10) = "Provider=S", "/emp", "\") & glbNomeBancoDadosGP & ".Mdb")

                    glbDataBaseEmpresa.TableDefs.Append(varAnexaTable)

                End If
            End If
        End If

        Exit Function

GPsupAnexaTabelaODBC_ERRO:

        ' Shows the translated error text only when the caller asked for it; CF_ERRO is returned
        ' either way.
        If parExibeErro = CF_SIM Then
            supSMsgBox(supRetornaErroTraduzido(Err), 16)
        End If

        GPsupAnexaTabelaODBC = CF_ERRO

    End Function

End Module
