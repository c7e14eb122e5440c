' Opens the main and company databases, reads start-up settings from the command line and an INI
' file, and applies the database update routine that matches a requested version number.
' AtualizaVersoes is the main path: it opens two append logs, opens both databases, makes sure the
' version columns exist, saves the current version as the previous one, then runs the one update
' routine whose number matches, closing the logs in its Finally block. The release number in
' Paralelo_GPV and VersaoBanco is stored XOR-encrypted with a fixed key, next to an MD5 signature
' that mixes in the creation date of the VERSAOBANCO table. State passes through module fields and
' shared globals such as glbSQL and glbSnapShot, and each query overwrites them.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports Microsoft.Win32
Imports VBLibrary
Imports SULibrary
Imports GP.Dominio
Imports GP.Comum

Module modABERTURA
 
  Public glbnmTabelaSelecao As String = ""
  ''' <summary>
  ''' Filled with the password from the command line by Verifica_Parametros_Abertura, even when no
  ''' matching user row is found.
  ''' </summary>
  Public glbDsSenha As String = ""
  
  ''' <summary>
  ''' Set from the command line in Verifica_Parametros_Abertura and overwritten by LerVersaoEmpresa
  ''' in AtualizaVersoes before the value is written to nrVersaoAnterior.
  ''' </summary>
  Public GlbVersaoAtual As String = ""
  
  Private LocModulo As String = ""
  
  Public tempoInicial As Integer
  Public tempoAnterior As Integer
  ''' <summary>
  ''' File number of Advertencia.txt. AtualizaVersoes opens it for append, and its Finally block
  ''' closes it.
  ''' </summary>
  Public locFileAdvertencia As Short
  Private locDB As DAODatabase
  Private locTD As DAOTableDef
  
  Public locDataInicial As String = ""
  Public locDataFinal As String = ""
  ''' <summary>
  ''' XOR key for both supCriptografaXOR and supDescriptografaXOR. Changing it makes stored
  ''' nrVersaoRelease values decrypt to different text, so subAtualizaRelease would stop seeing
  ''' "000" and would write again.
  ''' </summary>
  Private Const dsChaveCriptografia As String = "RELEASE"
  
  ''' <summary>
  ''' Target version. AtualizaVersoes converts it with CLng to choose the update routine. It is a
  ''' Double, so string arguments are converted implicitly under Option Strict Off.
  ''' </summary>
  Public GlbVersao As Double
  Private locRetorno As Short
  Private snpUsuario As DAORecordset
  Private locContador As Short
  ''' <summary>
  ''' Receives the previous-version field from the command line. Nothing in this module reads it
  ''' afterwards.
  ''' </summary>
  Private LocVersaoAnterior As Double
  ''' <summary>
  ''' Parsed by Val from the text after the last '@' field that is read, so non-numeric text gives
  ''' 0.
  ''' </summary>
  Public glbUltimocdEmpresa As Short
  
  ''' <summary>
  ''' Registry constants used with the advapi32 declarations below. A zero options value passed to
  ''' RegCreateKeyEx equals REG_OPTION_NON_VOLATILE.
  ''' </summary>
  Private Const REG_SZ As Integer = 1
  Private Const REG_DWORD As Integer = 4
  Private Const HKEY_CURRENT_USER As Integer = &H80000001
  Private Const HKEY_LOCAL_MACHINE As Integer = _
      &H80000002
  Private Const KEY_QUERY_VALUE As Short = &H1S
  Private Const KEY_SET_VALUE As Short = &H2S
  Private Const KEY_ALL_ACCESS As Short = &H3FS
  Private Const REG_OPTION_NON_VOLATILE As Short = 0
  
  Private Declare Function RegCloseKey Lib "advapi32.dll" (ByVal hKey As Integer) As Integer
  Private Declare Function RegCreateKeyEx Lib "advapi32.dll" Alias "RegCreateKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal Reserved As Integer, ByVal lpClass As String, ByVal dwOptions As Integer, ByVal samDesired As Integer, ByVal lpSecurityAttributes As Integer, ByRef phkResult As Integer, ByRef lpdwDisposition As Integer) As Integer
  Private Declare Function RegOpenKeyEx Lib "advapi32.dll" Alias "RegOpenKeyExA" (ByVal hKey As Integer, ByVal lpSubKey As String, ByVal ulOptions As Integer, ByVal samDesired As Integer, ByRef phkResult As Integer) As Integer
  
  ''' <summary>
  ''' RegSetValueExA is declared twice. This alias passes the value as an ANSI string.
  ''' </summary>
  Private Declare Function RegSetValueExString Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByVal lpValue As String, ByVal cbData As Integer) As Integer
   
  ''' <summary>
  ''' This second alias passes an Integer ByRef, so the API receives the address of a 4-byte value,
  ''' as DWORD data requires.
  ''' </summary>
  Private Declare Function RegSetValueExLong Lib "advapi32.dll" Alias "RegSetValueExA" (ByVal hKey As Integer, ByVal lpValueName As String, ByVal Reserved As Integer, ByVal dwType As Integer, ByRef lpValue As Integer, ByVal cbData As Integer) As Integer
  
  
  ''' <summary>
  ''' Marks the company database's release as "000". It decrypts the stored release number, and only
  ''' when that number is not already "000" does it insert a new Paralelo_GPV row and rewrite
  ''' VERSAOBANCO. A second run therefore finds "000" and does nothing.
  ''' </summary>
  Public Sub subAtualizaRelease()
    
    Dim dtRelease As Date
    Dim locNrVersaoBanco As String = ""
    Dim locCrcBanco As String = ""
    Dim locNrVersao As String = ""
    Dim sp As DAORecordset
    
    ' supCreateRecordset returns True on failure in this module, so the body runs only when the
    ' query succeeded and sp is filled.
    If Not supCreateRecordset("Select nrVersaoRelease from Paralelo_GPV", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma, sp) Then
      
      If Not sp.EOF Then
        locNrVersao = supDescriptografaXOR(sp.Item("nrVersaoRelease").Value, dsChaveCriptografia)
      Else
        ' An empty Paralelo_GPV gives the placeholder "999", which is not "000", so the first run
        ' always writes a row.
        locNrVersao = "999"
      End If
      
      If locNrVersao <> "000" Then
        
        dtRelease = Today
        locNrVersao = "000"
        locNrVersaoBanco = supCriptografaXOR(locNrVersao, dsChaveCriptografia)
        ' The signature is taken over the plain text "000", not the encrypted text, plus the
        ' table's creation date.
        locCrcBanco = zzz_Calcula_Crc_Release(locNrVersao)
        
        glbSQL = "INSERT INTO Paralelo_GPV ("
        glbSQL = glbSQL & "dtRelease, "
        glbSQL = glbSQL & "nrVersao, "
        glbSQL = glbSQL & "nrVersaoRelease, "
        glbSQL = glbSQL & "nrVersaoReleaseCrip, "
        glbSQL = glbSQL & "crcVersaoRelease)"
        glbSQL = glbSQL & "VALUES ("
        ' The date is written as a #mm/dd/yyyy# literal, so its meaning does not depend on the
        ' regional date format.
        glbSQL = glbSQL & "#" & VB6Methods.Format6(dtRelease, "mm/dd/yyyy", 0, 0) & "#,"
        ' The fixed number goes through supDuplicaAspas and is stored as quoted text, like the
        ' other fields.
        glbSQL = glbSQL & """" & supDuplicaAspas(5220100) & ""","
        
        glbSQL = glbSQL & """" & supDuplicaAspas(locNrVersao) & ""","
        glbSQL = glbSQL & """" & supDuplicaAspas(locNrVersaoBanco) & ""","
        glbSQL = glbSQL & """" & supDuplicaAspas(locCrcBanco) & """"
        glbSQL = glbSQL & ")"
        
        ' The result of the INSERT is ignored, so the UPDATE below runs even if the insert failed.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        End If
        
        ' This UPDATE has no WHERE clause, so every VERSAOBANCO row gets the same encrypted
        ' release number and signature.
        glbSQL = "UPDATE VERSAOBANCO SET nrVersaoRelease = '" & locNrVersaoBanco & "'"
        glbSQL = glbSQL & ", crcVersaoRelease = '" & locCrcBanco & "'"
        
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
        End If
        
      Else
      End If
      
    End If
    
  End Sub
  
  
  
  ''' <summary>
  ''' Writes pVersao to VersaoBanco.nrVersao. It inserts the first row when the table is empty and
  ''' otherwise updates every row. It then copies the number into the caller's variable and returns
  ''' True whatever the writes did.
  ''' </summary>
  Public Function AtualizaVersaoEmpresa(ByVal pVersao As Integer, ByRef pVariavelVersao As Object) As Boolean
    
    Dim SP As DAORecordset
    glbSQL = "Select * from VersaoBanco"
    funCreateRecordsetEx(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma, SP)
    
    ' An empty table is the only case that triggers an INSERT. With rows present, the UPDATE below
    ' has no WHERE clause and changes them all.
    If SP.EOF Then
      glbSQL = "INSERT INTO VersaoBanco ("
      
      glbSQL = glbSQL & "nrVersao) "
      glbSQL = glbSQL & "VALUES ("
      glbSQL = glbSQL & CStr(pVersao)
      glbSQL = glbSQL & ")"
      
      funCreateRecordsetEx(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma)
      
    Else
      
      glbSQL = "UPDATE VersaoBanco SET "
      glbSQL = glbSQL & "nrVersao = " & CStr(pVersao)
      
      funCreateRecordsetEx(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma)
      
    End If
    ' Closes the read recordset only after the write statement has run.
    SP.Close()
    
    ' Set through the ByRef Object parameter, so the caller's variable receives the Integer boxed
    ' as it was passed.
    pVariavelVersao = pVersao
    
    Return True
    
  End Function


  ''' <summary>
  ''' Shows the hourglass while the company database opens. The database is opened before views and
  ''' procedures are checked, because those steps run SQL against it.
  ''' </summary>
  Public Sub AbreBancoDadosEmpresa()
    
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
    
    Abre_DataBaseEmpresaFisico()
    
    Verifica_Tabelas_Anexadas_Abertura()
    
    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    
  End Sub
  
  
  
  ''' <summary>
  ''' Only shows an error message. True converted to Short gives -1.
  ''' </summary>
  Public Function funExcluiRegistroUsuario() As Short
    VB6Methods.MsgBox6("Função inexistente", MsgBoxStyle.Critical, Nothing)
    Return True
  End Function
  
  
  ''' <summary>
  ''' Adds a column to a company table and backfills it. For example, ("FUNC", "vlX", "double") runs
  ''' "ALTER TABLE FUNC ADD vlX FLOAT NULL", then "Update FUNC set vlX = 0 where vlX is null". Any
  ''' type other than DOUBLE is placed in the ALTER statement exactly as given.
  ''' </summary>
  Public Sub IncluiCampoBancoEmpresa502(ByVal PTabela, ByVal PCampo, ByVal PTipo)
    
    Dim locTipoCampo As String = ""
    
    ' The DOUBLE test ignores case and surrounding spaces, and DOUBLE is mapped to a nullable
    ' FLOAT column.
    If UCase(Trim(PTipo)) = "DOUBLE" Then
      locTipoCampo = "FLOAT NULL"
    Else
      locTipoCampo = PTipo
    End If
    
    glbSQL = "ALTER TABLE " & PTabela & " ADD " & PCampo & " " & locTipoCampo
    
    ' Option 128 is passed, and the result is ignored. If the column already exists, the backfill
    ' below still runs.
    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
    End If
    
    ' Datetime columns are skipped because the backfill writes the number 0.
    If UCase(PTipo) <> "DATETIME" Then
      glbSQL = "Update " & PTabela & " set " & PCampo & " = 0 where " & PCampo & " is null"
      
      If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma) Then
      End If
    End If
    
  End Sub
  
  
  
  ''' <summary>
  ''' Returns nrVersao from the first row of Parametros in the main database. If the query fails, it
  ''' returns 0 and sets glbRelatorioCancelado.
  ''' </summary>
  Public Function LerVersaoGPG() As Double
    
    LerVersaoGPG = 0
    
    glbSQL = "Select * from Parametros"
    
    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then
      glbRelatorioCancelado = True
    Else
      ' Reads the row through glbSnapShot, the global recordset the previous call filled, and
      ' closes it straight after.
      LerVersaoGPG = glbSnapShot("nrVersao").Value
      
      glbSnapShot.Close()
    End If
    
  End Function
  
  
  ''' <summary>
  ''' Runs one version update for one company. Order matters: logs first, so the update routines can
  ''' write to them; then the main database; then the company database; then the version columns;
  ''' then saving the current version. Only after that does the selected routine run.
  ''' </summary>
  Public Sub AtualizaVersoes(ByVal parMostraProcessamento As clsJanelaProgresso, ByVal parcdEmpresa As String, ByVal parVersao As String)
    
    Try
      
      ' Both arguments are strings converted implicitly: GlbVersao to Double and glbCdEmpresa to
      ' its own type.
      GlbVersao = parVersao
      glbCdEmpresa = parcdEmpresa
      
      locFile = VB6FileMethods.FreeFile6(0)
      
      ' Append mode keeps versao.txt entries from earlier runs.
      VB6FileMethods.FileOpen6(locFile, RetornaDiretorioGPG() & "\versao.txt", OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
      
      locFileAdvertencia = VB6FileMethods.FreeFile6(0)
      
      VB6FileMethods.FileOpen6(locFileAdvertencia, RetornaDiretorioGPG() & "\Advertencia.txt", OpenMode.Append, OpenAccess.Default, OpenShare.Default, -1)
      
      VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

      ' The main database is opened before the company database, as AbreBancoDadosEmpresa expects.
      Abre_Database()

      AbreBancoDadosEmpresa()
      
      ' Makes sure the VersaoBanco columns exist before LerVersaoEmpresa reads them and before the
      ' update below writes nrVersaoAnterior.
      CriaCamposVersaoBanco()
      
      GlbVersaoAtual = LerVersaoEmpresa(glbCdEmpresa)
      
      ' Records the version found before the update, so nrVersaoAnterior holds the starting point
      ' once the new version is written. The value is concatenated without quotes, so it is
      ' written as a number.
      glbSQL = "update VersaoBanco set nrVersaoAnterior =" & GlbVersaoAtual
      
      funCreateRecordsetEx(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpExecute, glbPlataforma)
      
      ' Cleared before dispatch so that the chosen routine starts with no cancel flag set.
      glbRelatorioCancelado = False
      
      ' Exactly one routine runs: the one whose number equals CLng(GlbVersao). For example,
      ' "5070401" becomes 5070401 and runs only AtualizaVersao5070401. A number not in this list
      ' runs nothing and raises no error. The numbers are not contiguous; for example, 5150103 is
      ' followed by 5150500.
      Select Case CLng(GlbVersao)
        
        Case 5050400 : AtualizaVersao5050400()
        Case 5050500 : AtualizaVersao5050500()
        Case 5060100 : AtualizaVersao5060100()
        Case 5060200 : AtualizaVersao5060200()
        Case 5060201 : AtualizaVersao5060201()
        Case 5060300 : AtualizaVersao5060300()
        Case 5060301 : AtualizaVersao5060301()
        Case 5070100 : AtualizaVersao5070100()
        Case 5070101 : AtualizaVersao5070101()
        Case 5070200 : AtualizaVersao5070200()
        Case 5070300 : AtualizaVersao5070300()
        Case 5070400 : AtualizaVersao5070400()
        Case 5070401 : AtualizaVersao5070401()
        Case 5080100 : AtualizaVersao5080100()
        Case 5080200 : AtualizaVersao5080200()
        Case 5080300 : AtualizaVersao5080300()
        Case 5080400 : AtualizaVersao5080400()
        Case 5090100 : AtualizaVersao5090100()
        Case 5090101 : AtualizaVersao5090101()
        Case 5090200 : AtualizaVersao5090200()
        Case 5090300 : AtualizaVersao5090300()
        Case 5100100 : AtualizaVersao5100100()
        Case 5100200 : AtualizaVersao5100200()
        Case 5100300 : AtualizaVersao5100300()
        Case 5110100 : AtualizaVersao5110100()
        Case 5110200 : AtualizaVersao5110200()
        Case 5110202 : AtualizaVersao5110202()
        Case 5110203 : AtualizaVersao5110203()
        Case 5110204 : AtualizaVersao5110204()
        Case 5110300 : AtualizaVersao5110300()
        Case 5110301 : AtualizaVersao5110301()
        Case 5110400 : AtualizaVersao5110400()
        Case 5120100 : AtualizaVersao5120100()
        Case 5120101 : AtualizaVersao5120101()
        Case 5120200 : AtualizaVersao5120200()
        Case 5120201 : AtualizaVersao5120201()
        Case 5120202 : AtualizaVersao5120202()
        Case 5120203 : AtualizaVersao5120203()
        Case 5120300 : AtualizaVersao5120300()
        Case 5130100 : AtualizaVersao5130100()
        Case 5130101 : AtualizaVersao5130101()
        Case 5130102 : AtualizaVersao5130102()
        Case 5130103 : AtualizaVersao5130103()
        Case 5130200 : AtualizaVersao5130200()
        Case 5130300 : AtualizaVersao5130300()
        Case 5130400 : AtualizaVersao5130400()
        Case 5130401 : AtualizaVersao5130401()
        Case 5130501 : AtualizaVersao5130501()
        Case 5130601 : AtualizaVersao5130601()
        Case 5130700 : AtualizaVersao5130700()
        Case 5130800 : AtualizaVersao5130800()
        Case 5140100 : AtualizaVersao5140100()
        Case 5140200 : AtualizaVersao5140200()
        Case 5140300 : AtualizaVersao5140300()
        Case 5140400 : AtualizaVersao5140400()
        Case 5140500 : AtualizaVersao5140500()
        Case 5140600 : AtualizaVersao5140600()
        Case 5140700 : AtualizaVersao5140700()
        Case 5140800 : AtualizaVersao5140800()
        Case 5140900 : AtualizaVersao5140900()
        Case 5141000 : AtualizaVersao5141000()
        Case 5150100 : AtualizaVersao5150100()
        Case 5150101 : AtualizaVersao5150101()
        Case 5150102 : AtualizaVersao5150102()
        Case 5150103 : AtualizaVersao5150103()
        Case 5150500 : AtualizaVersao5150500()
        Case 5150501 : AtualizaVersao5150501()
        Case 5150502 : AtualizaVersao5150502()
        Case 5150503 : AtualizaVersao5150503()
        Case 5150504 : AtualizaVersao5150504()
        Case 5150505 : AtualizaVersao5150505()
        Case 5150506 : AtualizaVersao5150506()
        Case 5150507 : AtualizaVersao5150507()
        Case 5160100 : AtualizaVersao5160100()
        Case 5160101 : AtualizaVersao5160101()
        Case 5160102 : AtualizaVersao5160102()
        Case 5160103 : AtualizaVersao5160103()
        Case 5160104 : AtualizaVersao5160104()
        Case 5160105 : AtualizaVersao5160105()
        Case 5160106 : AtualizaVersao5160106()
        Case 5160107 : AtualizaVersao5160107()
        Case 5160108 : AtualizaVersao5160108()
        Case 5160109 : AtualizaVersao5160109()
        Case 5160110 : AtualizaVersao5160110()
        Case 5160111 : AtualizaVersao5160111()
        Case 5160112 : AtualizaVersao5160112()
        Case 5170101 : AtualizaVersao5170101()
        Case 5170102 : AtualizaVersao5170102()
        Case 5170103 : AtualizaVersao5170103()
        Case 5170104 : AtualizaVersao5170104()
        Case 5170105 : AtualizaVersao5170105()
        Case 5170106 : AtualizaVersao5170106()
        Case 5170107 : AtualizaVersao5170107()
        Case 5170108 : AtualizaVersao5170108()
        Case 5170109 : AtualizaVersao5170109()
        Case 5170110 : AtualizaVersao5170110()
        Case 5170111 : AtualizaVersao5170111()
        Case 5170112 : AtualizaVersao5170112()
        Case 5170113 : AtualizaVersao5170113()
        Case 5170114 : AtualizaVersao5170114()
        Case 5180101 : AtualizaVersao5180101()
        Case 5180102 : AtualizaVersao5180102()
        Case 5180103 : AtualizaVersao5180103()
        Case 5180104 : AtualizaVersao5180104()
        Case 5180105 : AtualizaVersao5180105()
        Case 5180106 : AtualizaVersao5180106()
        Case 5180107 : AtualizaVersao5180107()
        Case 5180108 : AtualizaVersao5180108()
        Case 5180109 : AtualizaVersao5180109()
        Case 5180110 : AtualizaVersao5180110()
        Case 5180111 : AtualizaVersao5180111()
        Case 5180112 : AtualizaVersao5180112()
        Case 5180113 : AtualizaVersao5180113()
        Case 5180114 : AtualizaVersao5180114()
        Case 5180115 : AtualizaVersao5180115()
        Case 5180116 : AtualizaVersao5180116()
        Case 5180117 : AtualizaVersao5180117()
        Case 5190101 : AtualizaVersao5190101()
        Case 5190102 : AtualizaVersao5190102()
        Case 5190103 : AtualizaVersao5190103()
        Case 5190104 : AtualizaVersao5190104()
        Case 5190105 : AtualizaVersao5190105()
        Case 5190106 : AtualizaVersao5190106()
        Case 5190107 : AtualizaVersao5190107()
        Case 5190108 : AtualizaVersao5190108()
        Case 5190109 : AtualizaVersao5190109()
        Case 5190110 : AtualizaVersao5190110()
        Case 5190111 : AtualizaVersao5190111()
        Case 5190112 : AtualizaVersao5190112()
        Case 5190113 : AtualizaVersao5190113()
        Case 5190114 : AtualizaVersao5190114()
        Case 5190213 : AtualizaVersao5190213()


      End Select

    Finally
      
      ' The Finally block closes both logs even if an update throws. The hourglass set above is
      ' not reset here.
      VB6FileMethods.FileClose6(locFile)
      
      VB6FileMethods.FileClose6(locFileAdvertencia)
      
    End Try
    
  End Sub
  
  
  ''' <summary>
  ''' Creates the named subkey under the given root, or opens it if it exists, with full access. The
  ''' handle is closed straight away, so the only effect is that the key exists. The zero options
  ''' and security values give a non-volatile key with default security. The disposition result is
  ''' written into lRetVal and then overwritten by the close result, and neither is checked.
  ''' </summary>
  Private Sub Registry_CreateNewKey(ByRef sNewKeyName As String, ByVal lPredefinedKey As Integer)
    Dim hNewKey As Integer 'Handle to the new key
    Dim lRetVal As Integer 'Result of the RegCreateKeyEx function
    Dim atrr As Integer 'Used to set the attributes
    Dim security As Integer 'Used to set security attributes
    lRetVal = RegCreateKeyEx(lPredefinedKey, sNewKeyName, 0&, vbNullString, atrr, KEY_ALL_ACCESS, security, hNewKey, lRetVal)
    lRetVal = RegCloseKey(hNewKey)
  End Sub
  
  ''' <summary>
  ''' Always opens the key under HKEY_CURRENT_USER, whatever root the key was created under, and
  ''' passes the handle to Registry_SetValueEx. Neither the open result nor the close result is
  ''' checked.
  ''' </summary>
  Private Sub Registry_SetKeyValue(ByRef sKeyName As String, ByRef sValueName As String, ByVal vValueSetting As Object, ByVal lValueType As Integer)
    
    Dim lRetVal As Integer 'result of the SetValueEx function
    Dim hKey As Integer 'handle of open key
  
    'open the key
    lRetVal = RegOpenKeyEx(HKEY_CURRENT_USER, sKeyName, 0&, KEY_SET_VALUE, hKey)
  
    'Save string value in registry key:
    Registry_SetValueEx(hKey, sValueName, lValueType, vValueSetting)
  
    'Close the key
    lRetVal = RegCloseKey(hKey)
 
  End Sub
  
  
  
  ''' <summary>
  ''' Reads PLATAFORMA from the [DATABASE] section of the INI file into a 128-character buffer.
  ''' GetPrivateProfileString returns the number of characters copied, and Left uses that count to
  ''' cut off the unused padding.
  ''' </summary>
  Public Sub VerificaAquivoINI()
    
    Dim locPlataforma As Short
    Dim locConteudo As String
    
    
    locConteudo = Space(128)
    locPlataforma = GetPrivateProfileString("DATABASE", "PLATAFORMA", "", locConteudo, 128, glbCaminhoArquivoINI)
    
    If locPlataforma > 0 Then
      glbPlataforma = Left(locConteudo, locPlataforma)
    Else
      ' A missing or empty key makes the call return 0, so the platform defaults to 1.
      glbPlataforma = 1
    End If
    
  End Sub
  
  
  ''' <summary>
  ''' Queries SQL Server's sysprocesses for the distinct client host names connected to the same
  ''' database as the current session. One host or none gives True (-1 as Short). Several
  ''' connections from the same host count once. On Error Resume Next plus the failure branch make
  ''' any query error give False.
  ''' </summary>
  Public Function supVerificaUnicoUsuario() As Short
    On Error Resume Next
    
    Dim NumeroProcessos As Short
    
    supVerificaUnicoUsuario = False
    
    glbSQL = "SELECT distinct(hostname) FROM master.dbo.sysprocesses WHERE hostname <> '' AND dbid = (select dbid from master.dbo.sysprocesses where spid = @@spid)"
    
    If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then
      
      supVerificaUnicoUsuario = False
      
    Else
      
      NumeroProcessos = glbSnapShot.RecordCount
      
      glbSnapShot.Close()
      
      If NumeroProcessos > 1 Then
        supVerificaUnicoUsuario = False
      Else
        supVerificaUnicoUsuario = True
      End If
      
    End If
    
  End Function
  
  
  ''' <summary>
  ''' Parses the command line as '@'-separated fields: user, password, company code, label, version,
  ''' previous version, current version, a skipped field, then the last company code. Each step
  ''' takes the text before the next '@' and keeps the rest. The function returns -1 only when the
  ''' label is "Versão" and a USUARIO row matches the name and password. Otherwise it returns 0.
  ''' </summary>
  Public Function Verifica_Parametros_Abertura() As Short
    
    Dim locSenhaGravada As String
    Dim locNomeUsuario As Object
    Dim locNomeEmpresaSeparadoPorVersao As String
    Dim locNomeEmpresa As String
    Dim locNomeUsuarioGravado As String
    Dim locComando As String
    
    locComando = Command()
    
    Verifica_Parametros_Abertura = 0
    
    ' The function stops and returns 0 when the command line is empty. The same check is repeated
    ' after each field is removed.
    If Trim((locComando = "")) Then
      
      Exit Function
      
    End If
    
    ' Procura a senha
    
    If InStr(locComando, "@") > 0 Then
      
      locNomeUsuarioGravado = Left(locComando, InStr(locComando, "@") - 1)
      
      locComando = Mid(locComando, InStr(locComando, "@") + 1)
            
      If Trim((locComando = "")) Then
        
        Exit Function
        
      End If
      
      If InStr(locComando, "@") > 0 Then
        
        locSenhaGravada = Left(locComando, InStr(locComando, "@") - 1)
        
        locComando = Mid(locComando, InStr(locComando, "@") + 1)
        
        If Trim((locComando = "")) Then
          
          Exit Function
          
        End If
        
        If InStr(locComando, "@") > 0 Then
          
          locNomeUsuario = Left(locComando, InStr(locComando, "@") - 1)
          
          locComando = Mid(locComando, InStr(locComando, "@") + 1)
          
          ' The third field is stored as the company code as soon as it is parsed, even if later
          ' fields are missing.
          glbCdEmpresa = locNomeUsuario
          
          If Trim((locComando = "")) Then
            
            Exit Function
            
          End If
          
          If InStr(locComando, "@") > 0 Then
            
            locNomeEmpresa = Left(locComando, InStr(locComando, "@") - 1)
            
            locComando = Mid(locComando, InStr(locComando, "@") + 1)
            
            ' Only the literal label "Versão" continues parsing. Any other fourth field ends the
            ' function with 0 after the company code has been set.
            If locNomeEmpresa = "Versão" Then
              
              If Trim((locComando = "")) Then
                
                Exit Function
                
              End If
              
              GlbVersao = Left(locComando, InStr(locComando, "@") - 1)
              
              locComando = Mid(locComando, InStr(locComando, "@") + 1)
              
              If Trim((locComando = "")) Then
                
                Exit Function
                
              End If
              
              LocVersaoAnterior = Left(locComando, InStr(locComando, "@") - 1)
              
              locComando = Mid(locComando, InStr(locComando, "@") + 1)
              
              If Trim((locComando = "")) Then
                
                Exit Function
                
              End If
              
              GlbVersaoAtual = Left(locComando, InStr(locComando, "@") - 1)
              
              locComando = Mid(locComando, InStr(locComando, "@") + 1)
              
              If Trim((locComando = "")) Then
                
                Exit Function
                
              End If
              
              ' Takes the text after the next '@', not before it. For example,
              ' "u@p@3@Versão@5190114@5190113@5190112@0@7" leaves "0@7" here, so the 0 field is
              ' skipped and Val("7") gives 7.
              glbUltimocdEmpresa = Val(Mid(locComando, InStr(locComando, "@") + 1))
              
              
              If Trim((locComando = "")) Then
                
                Exit Function
                
              End If
              
              
              ' The caption is the label field followed by a local variable that is never filled,
              ' so in effect it is just "Versão".
              glbCaption = locNomeEmpresa & locNomeEmpresaSeparadoPorVersao
              
              ' User name and password are placed in double-quoted literals after trimming, with
              ' embedded quotes doubled by supDuplicaAspas. TOP 1 keeps at most one row.
              glbSQL = "SELECT TOP 1 * FROM USUARIO WHERE NMUSUARIO =" & ChrW(34) & supDuplicaAspas(Trim(locNomeUsuarioGravado)) & ChrW(34) & " AND DSSENHA=" & ChrW(34) & supDuplicaAspas(Trim(locSenhaGravada)) & ChrW(34)
              
              If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma, snpUsuario) Then
                
                If Not snpUsuario.EOF Then
                  
                  Verifica_Parametros_Abertura = -1
                  
                  glbCdUsuario = snpUsuario.Item("CdUsuario").Value
                  
                End If
                
                snpUsuario.Close()
                
                ' The name and password are stored whenever the query succeeds, even if no user
                ' matched and the result stays 0.
                glbnmUsuario = locNomeUsuarioGravado
                
                glbDsSenha = locSenhaGravada
                
              End If
              
            End If
            
          End If
          
        End If
        
      End If
      
    End If
    
  End Function
  
  
  
  ''' <summary>
  ''' Rebuilds the views on every call. Stored procedures are created only when supUnicoUsuario
  ''' reports that no other user is connected.
  ''' </summary>
  Public Sub Verifica_Tabelas_Anexadas_Abertura()
    
    Cria_Visao_SQL(Nothing, False)
    
    If supUnicoUsuario("", False) Then
      Cria_Stored_Procedure_SQLserver("")
    End If
    
  End Sub
  
  ''' <summary>
  ''' Produces the release signature as an MD5 string of the given text followed by the text of
  ''' VERSAOBANCO's creation date. For example, "000" plus that date is hashed together, so the same
  ''' release number signs differently in a database whose table was created on another date.
  ''' </summary>
  Public Function zzz_Calcula_Crc_Release(ByVal parData As String) As String
    
    Dim locData As String
    Dim locretorno As String
    
    Dim locSeguranca As New clsSeguranca
    
    locData = zzzfunObtemDataCriacaoTabela("VERSAOBANCO")
    
    locretorno = locSeguranca.AssinaturaMD5EmString(parData & locData)
    
    Return locretorno
    
  End Function
  
  ''' <summary>
  ''' Returns the crdate of the named object from the SQL Server sysobjects catalog, converted to
  ''' String. If the query fails or no object matches, it returns the fixed text "31/12/2999", so a
  ''' signature can still be computed.
  ''' </summary>
  Public Function zzzfunObtemDataCriacaoTabela(ByVal parTabela As String) As String
    
    Dim SP As DAORecordset
    
    Dim Data As String
    
    Dim Sql As String
    
    Sql = "SELECT crdate FROM sysobjects WHERE name = " & Chr(34) & supDuplicaAspas(parTabela) & Chr(34)
    
    zzzfunObtemDataCriacaoTabela = "31/12/2999"
    
    If Not supCreateRecordset(Sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma, SP) Then
      
      If Not SP.EOF Then
        
        Data = SP.Item("crdate").Value
        
        zzzfunObtemDataCriacaoTabela = Data
        
      End If
      
      SP.Close()
    End If
    
  End Function
  
End Module
