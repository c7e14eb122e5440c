' Helpers for a payroll module: they build SQL literals, check the SQL Server catalog for tables
' and columns, look up codes in the company or core database, locate the INI file through the
' registry or a folder dialog, and pad values to fixed widths. Most lookups build text in the
' shared glbSQL and run it through supCreateRecordset against the global connection objects. Calls
' that pass no recordset read the shared glbSnapShot and close it before returning. Such a call
' overwrites glbSQL and glbSnapShot for any caller that still holds them. The SQL literal builders
' (funSQLAjustaData, funSQLAjustaNumero, funSQLAjustaString) produce quoted text or NULL, which
' the lookups concatenate straight into their WHERE clauses.
Imports VB = Microsoft.VisualBasic
Imports System.Windows.Forms
Imports VBLibrary
Imports SULibrary
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.Odbc

Partial Module modComum
    ''' <summary>
    ''' Root key handle passed to the registry reads and key creation in Abre_DataBase_CaminhoINI.
    ''' </summary>
    Public Const HKEY_CURRENT_USER As Integer = -2147483647
    ''' <summary>
    ''' Returns True only when the catalog query finds a row in sysobjects with xtype 'U' (a user
    ''' table) of that exact name. Apostrophes in the name are doubled so the value cannot end the
    ''' literal early. If the query fails, the result stays False.
    ''' </summary>
    Function TabelaExiste(parTabela As String, parDatabaseODBC As DAODatabase) As Boolean 'USADO NA 02,03,05,19,38,61,64,70,75,77,81,90,96,107
        Dim mySQL As String
        Dim mySnapshot As DAORecordset
        TabelaExiste = False
        mySQL = "Select sysobjects.Name"
        mySQL = mySQL & " From sysobjects"
        mySQL = mySQL & " where sysobjects.xtype = 'U'"
        mySQL = mySQL & " and sysobjects.Name = '" & supDuplicaApostrofo(parTabela) & "'"
        If supConsultaSQL(mySQL, 128, parDatabaseODBC, mySnapshot) Then
            If Not mySnapshot.EOF Then
                TabelaExiste = True
            End If
            mySnapshot.Close()
        End If
    End Function
    ''' <summary>
    ''' Reads the interruption point stored in SegurancaVerba. It first probes for the
    ''' inPontoInterrupcao column.
    ''' </summary>
    Public Function ViradaMensal_Ler_Interrupcao() As Int16
        Dim mySnapshot As DAORecordset
        glbSQL = "Select inPontoInterrupcao from SegurancaVerba" 'verifica se existe campo em segurança verba inPontoInterrupcao
        ' In this branch the column is added as nullable SMALLINT and existing nulls are set to 0,
        ' so the read below gets a number. In the other branch only the probe's shared recordset
        ' is closed.
        If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) > 0 Then
            glbSQL = "ALTER TABLE SegurancaVerba ADD inPontoInterrupcao SMALLINT NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            End If
            glbSQL = "Update SegurancaVerba set inPontoInterrupcao = 0 where inPontoInterrupcao is null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            End If
        Else
            glbSnapShot.Close()
        End If

        ' Only the first row of SegurancaVerba is read. An empty table or a failed query leaves
        ' the result at 0.
        ViradaMensal_Ler_Interrupcao = 0
        glbSQL = "Select * from SegurancaVerba"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, mySnapshot) = True Then
            If Not mySnapshot.EOF Then
                ViradaMensal_Ler_Interrupcao = mySnapshot("inPontoInterrupcao").Value
            End If
            mySnapshot.Close()
        End If
    End Function
    ''' <summary>
    ''' For REG_SZ, a trailing Chr(0) is appended and the length passed includes it, so "abc" is
    ''' written with length 4. REG_DWORD always writes 4 bytes. Any other lType matches no Case and
    ''' returns the Integer default 0 without writing.
    ''' </summary>
    Function Registry_SetValueEx(ByVal hKey As Integer, ByRef sValueName As String, ByVal lType As Integer, ByVal vValue As Object) As Integer  'USADO NA 35,64,116
        Dim nValue As Integer
        Dim tString As String
        tString = ""
        Select Case lType
            Case REG_SZ
                tString = vValue & Chr(0)
                Registry_SetValueEx = RegSetValueExString(hKey, sValueName, 0, lType, tString, VB6Methods.Len6(tString))
            Case REG_DWORD
                nValue = vValue
                Registry_SetValueEx = RegSetValueExLong(hKey, sValueName, 0, lType, nValue, 4)
        End Select

    End Function
    ''' <summary>
    ''' Returns the full path of the INI file. By default it is the application folder plus the file
    ''' name, with a backslash added only when the path lacks one.
    ''' </summary>
    Public Function Abre_DataBase_CaminhoINI() As String  'USADO NA 63,83,98,109,112,116,429   'Devolve o caminho do arquivo GPCETIL.INI
        Dim str_arquivo As String
        Dim strAux As String
        Dim strCaminhoIni As String
        Dim ArquivoExiste As Boolean

        str_arquivo = VB6Methods.App6.Path & If(Right(VB6Methods.App6.Path, 1) = "\", "", "\") & "GPCETIL.INI"
        Abre_DataBase_CaminhoINI = str_arquivo

        ' When the command line has neither marker, the default path is returned as-is, with no
        ' existence check, no registry access and no dialog.
        If InStr(Command(), "#DESENVOLVIMENTO#") = 0 And InStr(Command(), "Teste") = 0 Then GoTo pulaCarregaNomeDoArquivo

        If VB6Methods.Dir6(str_arquivo, FileAttribute.Normal) <> "" Then
            Abre_DataBase_CaminhoINI = str_arquivo
        Else

            ' ArquivoExiste records whether the registry already held a path. Later it decides
            ' whether the key must be created before the value is written.
            ArquivoExiste = False

            'registro para internet: lê o caminho do GPcetil.ini raiz direto da chave
            strAux = glbGenericas.LeEntradaRegistry(HKEY_CURRENT_USER,
                                       "Software\TORRAVO\GP",
                                       "CaminhoINI", "")

            ' A registry path is used only if it is non-empty and the file exists there. Otherwise
            ' the user is asked for a folder.
            If strAux <> "" Then
                ArquivoExiste = True
                If VB6Methods.Dir6(strAux, FileAttribute.Normal) <> "" Then
                    Abre_DataBase_CaminhoINI = strAux
                    Exit Function
                End If
            End If

            With modSUFORMS.frmCaminhoArquivo.filArquivo
                .Pattern = "*.Ini"
            End With

            ' Shown modally (style 1), so execution waits here until the dialog closes. The chosen
            ' directory is read back before Unload6 discards the form.
            modSUFORMS.frmCaminhoArquivo.Show(1, Nothing)
            strCaminhoIni = modSUFORMS.frmCaminhoArquivo.dirDiretorio.Path
            str_arquivo = strCaminhoIni & "\GPCETIL.INI"
            modSUFORMS.frmCaminhoArquivo.filArquivo.Visible = True
            modSUFORMS.frmCaminhoArquivo.lblArquivo.Visible = True
            VB6Methods.Unload6(modSUFORMS.frmCaminhoArquivo)

            ' A missing file only produces a warning. The chosen path is still saved to the
            ' registry and returned below.
            If VB6Methods.Dir6(str_arquivo, FileAttribute.Normal) = "" Then
                supSMsgBox("Arquivo GPcetil.ini não encontrado. " & vbCr & str_arquivo & ".", vbExclamation)
            End If


            If ArquivoExiste Then
                'registro para internet
                Registry_SetKeyValue("Software\TORRAVO\GP", "CaminhoINI", str_arquivo, REG_SZ)
            Else
                Registry_CreateNewKey("Software\TORRAVO\GP", HKEY_CURRENT_USER)
                Registry_SetKeyValue("Software\TORRAVO\GP", "CaminhoINI", str_arquivo, REG_SZ)
            End If

            Abre_DataBase_CaminhoINI = str_arquivo
        End If
pulaCarregaNomeDoArquivo:
    End Function
    ''' <summary>
    ''' Returns NULL unquoted for null or empty input. Otherwise the value is quoted in mm/dd/yyyy
    ''' order, so the 5th of March becomes '03/05/yyyy' whatever the display format of the input.
    ''' </summary>
    Public Function funSQLAjustaData(parValor As String) As String 'Ajusta a data para gravação no SQL'USADO NOS MÓDULOS 04,19,22,77,114,118
        If String.IsNullOrEmpty(parValor) Then
            funSQLAjustaData = "NULL"
        Else
            funSQLAjustaData = "'" & VB6Methods.Format6(parValor, "mm/dd/yyyy", 0, 0) & "'"
        End If
    End Function
    ''' <summary>
    ''' Trims the value and parses it as Long, then writes it with invariant culture. " 42 " becomes
    ''' 42, while "", Nothing, "1.5" and "abc" all become NULL. This keeps non-numeric text out of
    ''' the SQL.
    ''' </summary>
    Private Function funSQLAjustaNumero(parValor As Object) As String 'Devolve o código numérico para a instrução SQL ou NULL se não for numérico
        Dim wNumero As Long
        If Long.TryParse(Trim(Convert.ToString(parValor)), wNumero) Then
            Return wNumero.ToString(System.Globalization.CultureInfo.InvariantCulture)
        End If
        Return "NULL"
    End Function
    ''' <summary>
    ''' Empty or null input becomes a quoted single space rather than '' or NULL. Other text is
    ''' quoted with apostrophes doubled, so O'Neil becomes 'O''Neil'.
    ''' </summary>
    Public Function funSQLAjustaString(parValor As String) As String 'Se for uma string vazia então ajusta para "' '"
        If String.IsNullOrEmpty(parValor) Then
            funSQLAjustaString = "' '"
        Else
            funSQLAjustaString = "'" & supDuplicaApostrofo(parValor) & "'"
        End If
    End Function

    ''' <summary>
    ''' Returns -1 or 0 (Int16). It returns 0 when the table or column is missing or the type letter
    ''' does not match. It returns -1 when the table exists but PCampo is blank, when PTipo is
    ''' blank, or when the type matches. PBanco "GPG" selects the main database; any other value
    ''' selects the company database.
    ''' </summary>
    Public Function AuditaBaseDados(PBanco As String, PTabela As String, Optional PCampo As String = " ", _
                                    Optional PTipo As String = " ", Optional pTamanho As Int16 = 0) As Int16 'USADO NO MÓD 19
        Dim mySQL As String
        Dim mySnapShot As DAORecordset
        Dim wAchouTabela As Boolean
        Dim wAchouCampo As Boolean
        Dim wTamanhoOk As Boolean      'Campo CHAR da Flash
        Dim wTipoOk As Boolean
        Dim wCampo As Int16
        Dim wDataBase As DAODatabase
        Dim wDataBaseODBC As DAODatabase

        AuditaBaseDados = 0

        mySQL = "Select name from sysobjects where type = 'U' and name = '" & supDuplicaApostrofo(PTabela) & "'"

        If PBanco = "GPG" Then
            wDataBase = glbDataBase
            wDataBaseODBC = glbDataBaseODBC
        Else
            wDataBase = glbDataBaseEmpresa
            wDataBaseODBC = glbDatabaseEmpresaODBC
        End If

        funCreateRecordsetEx(mySQL, 128, wDataBase, wDataBaseODBC, dbOpenDynaset, glbPlataforma, mySnapShot)

        ' The first recordset is closed right after reading EOF, and mySnapShot is reused for the
        ' next queries.
        wAchouTabela = Not mySnapShot.EOF
        mySnapShot.Close()

        ' Pesquisa campo
        If wAchouTabela Then
            'Pode ser uma tabela temporária ou estar sendo passado String vazia para verificar somente a tabela.
            If String.IsNullOrWhiteSpace(PCampo) Then
                ' A blank column name turns this into a table-only check, so an existing table
                ' gives -1.
                AuditaBaseDados = -1 'se o nome do campo estiver vazio e a tabela existir então temos um problema de migração (pois já detectamos lá fora que a tabela não existe).
                Exit Function
            End If

            mySQL = "Select syscolumns.name, length"
            mySQL = mySQL & " from syscolumns, sysobjects"
            mySQL = mySQL & " where syscolumns.id = sysobjects.id"
            mySQL = mySQL & " and syscolumns.id = sysobjects.id"
            mySQL = mySQL & " and sysobjects.xtype = 'U' and sysobjects.Name = '" & supDuplicaApostrofo(PTabela) & "'"
            mySQL = mySQL & " and syscolumns.name = '" & supDuplicaApostrofo(PCampo) & "'"
            mySQL = mySQL & " and sysobjects.id = syscolumns.id"
            ' Fetches the declared length of the column from syscolumns. It is compared with
            ' pTamanho only when a row exists and pTamanho is positive.
            funCreateRecordsetEx(mySQL, 128, wDataBase, wDataBaseODBC, dbOpenDynaset, glbPlataforma, mySnapShot)

            ' Avalia tamanho do campo
            wTamanhoOk = Not mySnapShot.EOF AndAlso pTamanho > 0 AndAlso mySnapShot("length").Value = pTamanho
            mySnapShot.Close()

            'Pesquisa o tipo do campo
            mySQL = "Select top 1 * from " & PTabela
            ' A one-row query is opened only so the field list and each field's Type code can be
            ' read; the row data is not used.
            funCreateRecordsetEx(mySQL, 128, wDataBase, wDataBaseODBC, dbOpenDynaset, glbPlataforma, mySnapShot)

            wTipoOk = False
            ' The field name is matched case-insensitively and the loop stops at the first match.
            ' The Type code decides which PTipo letters count as correct: 1, 2, 5 and 6 accept N;
            ' 3 accepts N or I; 4 accepts N or L; 7 accepts N or V; 10 accepts A; 11 accepts B; 12
            ' accepts M; 8 accepts D. Any other code accepts none.
            For wCampo = 0 To mySnapShot.Fields.Count - 1
                If UCase(mySnapShot(wCampo).Name) = UCase(PCampo) Then
                    ' Encontrou o campo
                    wAchouCampo = True
                    Select Case mySnapShot(wCampo).Type
                        Case 1, 2, 5, 6
                            ' Númerico apenas BIT/ INTEGER / SINGE / CURRENCY - SRS981
                            wTipoOk = PTipo = "N"
                        Case 3
                            ' Numérico  e Inteiro (Campo BD Flash original de controle era num). SRS 19.09.000916
                            wTipoOk = PTipo = "N" OrElse PTipo = "I"

                        Case 4
                            ' Logico / Sim/Não
                            wTipoOk = PTipo = "N" OrElse PTipo = "L"
                        Case 7
                            ' Numérico e tipo Flutuante SRS 19.09.000916
                            wTipoOk = PTipo = "N" OrElse PTipo = "V"

                        Case 10
                            ' String Alfa-numérico
                            wTipoOk = PTipo = "A"
                        Case 11
                            ' String binário
                            wTipoOk = PTipo = "B"
                        Case 12
                            ' Memo = MEMO
                            wTipoOk = PTipo = "M"
                        Case 8
                            ' Data e hora
                            wTipoOk = PTipo = "D"

                        Case Else
                            ' Outro tipo não suportado
                    End Select
                    Exit For
                End If
            Next wCampo
            mySnapShot.Close()

            ' Avalia situação
            If wAchouCampo Then

                'Avalia Tipo do Campo
                If String.IsNullOrWhiteSpace(PTipo) Then
                    AuditaBaseDados = -1
                    Exit Function
                End If

                If wTipoOk Then
                    ' For type A with a size given, CShort(True) gives -1 when the syscolumns
                    ' length equals pTamanho and CShort(False) gives 0 otherwise. For A with
                    ' pTamanho 0, or any other matching type, the size is not checked.
                    If PTipo = "A" Then
                        If pTamanho = 0 Then
                            AuditaBaseDados = -1
                        Else
                            AuditaBaseDados = CShort(wTamanhoOk)
                        End If
                    Else
                        AuditaBaseDados = -1
                    End If
                Else
                    AuditaBaseDados = 0
                End If
            Else
                AuditaBaseDados = 0
            End If
        End If 'wAchouTabela

    End Function
    ''' <summary>
    ''' Returns "start@end", the absence-counting period for a schedule relative to glbDtRef. It
    ''' first looks for the schedule row dated glbDtRef and falls back to the row dated 01/01/1900.
    ''' If the fallback query fails, or no row is found, no value is assigned.
    ''' </summary>
    Public Function PeriodoApuracaoFaltas(PEscala) As String    'USADO SR 19.01.000008 'USADO NO MÓD 07,36
        Dim vldDtInicial As String
        Dim vldDtFinal As String
        Dim vldDtValidaInicial As String

        vldDtInicial = ""
        vldDtFinal = ""

        glbSQL = "Select * from Escala"
        glbSQL = glbSQL & " where cdEscala =" & funSQLAjustaNumero(PEscala)
        glbSQL = glbSQL & " and dtEscala =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = True Then
            If glbSnapShot.EOF Then
                glbSQL = "Select * from Escala"
                glbSQL = glbSQL & " where cdEscala =" & funSQLAjustaNumero(PEscala)
                glbSQL = glbSQL & " and dtEscala =#" & "01/01/1900" & "#"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Function
                End If
            End If
            vldDtValidaInicial = ""
            If Not glbSnapShot.EOF Then
                ' With start day 1, InMesAntFalta selects the previous month. For glbDtRef 01/03
                ' the period runs from 01/02 to the day before 01/03. Otherwise it runs from
                ' glbDtRef to the day before the same day of the next month.
                If glbSnapShot("NrDiaInicioFalta").Value = 1 Then
                    If glbSnapShot("InMesAntFalta").Value Then
                        vldDtInicial = VB6VariantMethods.DateAdd6("m", -1, glbDtRef)
                        vldDtFinal = VB6VariantMethods.DateAdd6("d", -1, glbDtRef)
                    Else
                        vldDtInicial = glbDtRef
                        vldDtFinal = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
                    End If
                Else
                    'Acha Data Inicial
                    vldDtInicial = AchaDataValida(VB6Methods.Format6(glbSnapShot("NrDiaInicioFalta").Value, "00", 0, 0) & "/" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/yyyy", 0, 0))
                    ' The day number is padded to two digits and joined with the reference month,
                    ' for example "31/04/yyyy".
                    vldDtValidaInicial = VB6Methods.Format6(glbSnapShot("NrDiaInicioFalta").Value, "00", 0, 0) & "/" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
                    glbParametro = False

                    ' The loop lowers the leading two-digit day until IsDate6 accepts the text;
                    ' Mid(…, 3, 8) keeps "/mm/yyyy". It sets the shared glbParametro flag when any
                    ' step down happened. An invalid 31 therefore ends at 30.
                    Do While True
                        If VB6Methods.IsDate6(vldDtValidaInicial) Then
                            Exit Do
                        End If
                        vldDtValidaInicial = VB6Methods.Format6(Val(Mid(vldDtValidaInicial, 1, 2)) - 1, "00", 0, 0) & Mid(vldDtValidaInicial, 3, 8)
                        glbParametro = True
                    Loop
                    ' Acha Data Final Válida
                    vldDtFinal = vldDtValidaInicial
                    ' When the start day was valid as given, the period ends the day before it, so
                    ' start day 10 ends on day 9. When the day had to be lowered, the lowered date
                    ' itself is the end.
                    If Not CBool(glbParametro) Then
                        vldDtFinal = VB6VariantMethods.DateAdd6("d", -1, vldDtFinal)
                    End If
                End If
                PeriodoApuracaoFaltas = vldDtInicial & "@" & vldDtFinal
            End If
            glbSnapShot.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns the RAIS or CAGED code mapped to an admission or termination type code. It returns 0
    ''' when the query fails or no row matches.
    ''' </summary>
    Public Function CodigoCagedRais(PCodigo As String, PTipo As Int16, PTipoMov As Int16) As Int16
        'Ptipo = 1 admissão
        '      = 2 salario-familia/desligamento
        'PTipoMov = 1 está procurando RAIS
        '         = 2     CAGED
        Dim wTabela As String
        Dim wRetorno As Int16
        Dim mySnapShot As DAORecordset

        wTabela = ""
        wRetorno = 0
        If PTipo = 1 Then
            wTabela = "TipoAdmissao"
        Else
            wTabela = "TipoDesligamento"
        End If
        glbSQL = "Select * from " & wTabela
        ' Mid(wTabela, 5, 12) drops the "Tipo" prefix. TipoAdmissao gives the column cdAdmissao,
        ' and TipoDesligamento gives cdDesligamento, since Desligamento is exactly 12 characters.
        glbSQL = glbSQL & " where cd" & Mid(wTabela, 5, 12) & " = "
        glbSQL = glbSQL & funSQLAjustaNumero(PCodigo)

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, mySnapShot) = True Then
            If Not mySnapShot.EOF Then
                If PTipo = 1 Then
                    If PTipoMov = 1 Then
                        wRetorno = mySnapShot("cdAdmissaoRais").Value
                    Else
                        wRetorno = mySnapShot("cdAdmissaoCaged").Value
                    End If
                Else
                    If PTipoMov = 1 Then
                        wRetorno = mySnapShot("CdRais").Value
                    Else
                        wRetorno = mySnapShot("CdCaged").Value
                    End If
                End If
            End If
            mySnapShot.Close()
        End If
        CodigoCagedRais = wRetorno
    End Function
    ''' <summary>
    ''' Returns the CBO code of a job title. It returns a single space when the query fails or the
    ''' cargo is not found; a non-numeric pCargo becomes NULL in the filter.
    ''' </summary>
    Public Function BuscaCBO(pCargo As String) As String
        Dim wCBO As String = " "

        glbSQL = "Select CdCboCargo from Cargo where cdCargo = " & funSQLAjustaNumero(pCargo)
        Dim SnpCargo As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, SnpCargo) = True Then
            If Not SnpCargo.EOF Then
                wCBO = SnpCargo("cdCboCargo").Value
            End If
            SnpCargo.Close()
        End If
        BuscaCBO = wCBO
    End Function
    ''' <summary>
    ''' On BFFM_INITIALIZED, the folder-browse callback selects the folder given by lpData with
    ''' wParam 1. It sends the selection synchronously, pauses half a second, then posts the same
    ''' message again to the dialog's queue. Every message, including this one, returns 0.
    ''' </summary>
    Public Function BrowseCallbackProcStr(ByVal hwnd As Integer, ByVal uMsg As Integer, _
            ByVal lParam As Integer, ByVal lpData As Integer) As Integer
        ' Converte numa string em Visual Basic.
        Dim sBuffer As String
        sBuffer = Space(260)
        Select Case uMsg
            Case BFFM_INITIALIZED
                ' Indica o diretório atual.
                SendMessage(hwnd, BFFM_SETSELECTION, 1, lpData)
                System.Threading.Thread.Sleep(500)
                PostMessage(hwnd, BFFM_SETSELECTION, 1, lpData)

        End Select

    End Function
    ''' <summary>
    ''' Reads the apportionment option for a project and pay item whose validity starts on the date
    ''' held in the shared glbParametro1. Both codes are Int16, so they are concatenated directly.
    ''' It returns "" when nothing matches.
    ''' </summary>
    Public Function funTipoRateio(parProjeto As Int16, parVerbaProjeto As Int16) As String
        funTipoRateio = ""

        'Procura no Core
        glbSQL = "Select inOpcaoRateio FROM ProjetoVerba"
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & " cdProjeto = " & parProjeto
        glbSQL = glbSQL & " AND cdVerba = " & parVerbaProjeto
        glbSQL = glbSQL & " AND dtInicioValidade =#" & VB6Methods.Format6(glbParametro1, "mm/dd/yyyy", 0, 0) & "#"
        Dim SnpCore As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, SnpCore) = True Then
            If Not SnpCore.EOF Then
                funTipoRateio = SnpCore("inOpcaoRateio").Value
            End If
            SnpCore.Close()
        End If

    End Function
    ''' <summary>
    ''' Builds a fixed-width string for a layout. matriz has indexes 0 to pTamanho, and the output
    ''' joins indexes 1 to pTamanho, so index 0 never appears in the result.
    ''' </summary>
    Public Function funPreencheCampo(PConteudo As String, PTipo As String, pTamanho As Integer) As String
        ' Numerico			'N'
        ' Alfanumerico			'A'
        ' Data			'D'
        ' Horário			'H'
        Dim wCar As Int16
        Dim wPos As Int16
        Dim wCarLido As Int16
        Dim wConteudoRetorno As String
        Dim matriz() As String


        funPreencheCampo = ""
        wConteudoRetorno = ""
        ReDim matriz(pTamanho)
        Select Case PTipo
            Case "A"
                For wCar = 1 To pTamanho + 1
                    matriz(wPos) = If(wCar > VB6Methods.Len6(PConteudo), " ", Mid(PConteudo, wCar, 1))
                    wPos += 1
                Next
            Case "N"
                wCarLido = 0
                ' N, D and H pad on the left with zeros. For pTamanho 5 and "42", the test Len-1 <
                ' 5-wCar holds for wCar 0 to 3, giving four zeros, and then "4" and "2" are read.
                ' Joining indexes 1 to 5 gives "00042". N passes the content through TrataNulo
                ' before reading characters; D and H do not.
                For wCar = 0 To pTamanho
                    If (VB6Methods.Len6(PConteudo) - 1) < (pTamanho - wCar) Then
                        matriz(wPos) = "0"
                    Else
                        wCarLido += 1
                        matriz(wPos) = Mid(TrataNulo(PConteudo, "S"), wCarLido, 1)
                    End If
                    wPos += 1
                Next
            Case "D", "H"
                wCarLido = 0
                For wCar = 0 To pTamanho
                    If (VB6Methods.Len6(PConteudo) - 1) < (pTamanho - wCar) Then
                        matriz(wPos) = "0"
                    Else
                        wCarLido += 1
                        matriz(wPos) = Mid(PConteudo, wCarLido, 1)
                    End If
                    wPos += 1
                Next
        End Select
        wConteudoRetorno = ""
        For wCar = 1 To VB6ArrayMethods.UBound6(matriz, 1)
            wConteudoRetorno = wConteudoRetorno + matriz(wCar)
        Next
        funPreencheCampo = wConteudoRetorno
    End Function
    ''' <summary>
    ''' Looks up a user in the core database (glbDATABASE), not the company database. tpDescricao 1
    ''' returns the login name. 2 returns the full name, or the login name when the full name is
    ''' null or blank. Any other value returns "".
    ''' </summary>
    Public Function ProcuraUsuario(pUsuario As Int16, tpDescricao As Int16) As String
        ProcuraUsuario = ""

        'Procura no Core
        glbSQL = "SELECT NMUSUARIO, NMCOMPLETOUSUARIO FROM USUARIO WHERE CDUSUARIO = " & pUsuario
        If supCreateRecordset(glbSQL, 0, glbDATABASE, glbDatabaseODBC, dbOpenDynaset, glbPlataforma) Then
            If Not glbSnapShot.EOF Then
                Select Case tpDescricao
                    Case 1
                        ProcuraUsuario = glbSnapShot("NmUsuario").Value
                    Case 2 ' Nome Completo
                        If IsNull(glbSnapShot("NmCompletoUsuario").Value) Or (Trim(glbSnapShot("NmCompletoUsuario").Value) = "") Then
                            ProcuraUsuario = glbSnapShot("NmUsuario").Value
                        Else
                            ProcuraUsuario = glbSnapShot("NmCompletoUsuario").Value
                        End If
                    Case Else
                End Select
            End If
            glbSnapShot.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns dsTabelaCampo for a variable type, field number and table-field code. The two
    ''' numeric parts go through funSQLAjustaNumero. The code is trimmed and quoted. It returns ""
    ''' when nothing matches.
    ''' </summary>
    Public Function ProcuraVariavelTabelaCampo(pcdTipoCadastro As String, pnrCampoBoletim As String, pcdTabelaCampo As String) As String    'Usado na 60 - Verba
        ProcuraVariavelTabelaCampo = ""

        'Procura no Folha
        glbSQL = "SELECT dsTabelaCampo FROM VariavelTabelaCampo WHERE cdVariavelTipo = " & funSQLAjustaNumero(pcdTipoCadastro) & " and nrVariavelCampo = " & funSQLAjustaNumero(pnrCampoBoletim) & " and cdTabelaCampo = '" & supDuplicaApostrofo(Trim(pcdTabelaCampo)) & "'"
        Dim SnpFolha As DAORecordset
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma, SnpFolha) = True Then
            If Not SnpFolha.EOF Then
                ProcuraVariavelTabelaCampo = SnpFolha("dsTabelaCampo").Value
            End If
            SnpFolha.Close()
        End If
    End Function
    ''' <summary>
    ''' Maps a source pay item to its destination for an employment link, returning PVerba unchanged
    ''' when no row is found. AND binds before OR, so rows match either the specific link with this
    ''' origin or link 0 rows whose destination is one of link 0's destinations for this origin.
    ''' </summary>
    Public Function BuscaVerbaVinculo(PcdVinculo As Int16, PVerba As Int16) As Int16 'USADO NA 01
        Dim SQL_Verba As String
        Dim wVerba As Int16
        SQL_Verba = "SELECT cdverbaDestino FROM VinculoEmpregaticioVerba"
        wVerba = PVerba
        'Verifica no vinculoEmpregaticioVerba
        If supCreateRecordset(SQL_Verba & " WHERE cdVinculoEmpregaticio=" & PcdVinculo & " and cdVerbaOrigem = " & PVerba & " or (cdVinculoEmpregaticio = 0" & " and cdVerbaDestino in" & " (SELECT cdVerbaDestino FROM VinculoEmpregaticioVerba" & " WHERE cdVinculoEmpregaticio= 0" & " and cdVerbaOrigem = " & PVerba & "))" & " order by cdVinculoEmpregaticio DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) = True Then
            ' Only the first row is used. Ordering by link descending puts a specific row before
            ' generic link 0 rows, so link 3 with destinations 150 (link 3) and 120 (link 0)
            ' yields 150.
            If Not glbSnapShot.EOF Then wVerba = glbSnapShot("cdverbaDestino").Value
            glbSnapShot.Close()
        End If
        BuscaVerbaVinculo = wVerba
    End Function
    ''' <summary>
    ''' Always returns 0.
    ''' </summary>
    Public Function InicioChamaIG() As Int16
        InicioChamaIG = 0
    End Function
End Module
