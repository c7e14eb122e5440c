' Seeds the MenusEspecificos table with the menu tree of three separate executables, one private
' routine per executable, all of the same shape. Each routine builds an ordered array of INSERT
' statements, then queries two permission tables for any ChOpcao equal to one of that executable's
' menu tags. Only when that query yields a row are the INSERTs issued, in order, stopping at the
' first one whose call returns false. The routines share the module globals glbSQL and glbSnapShot
' and the connection settings, so glbSQL holds whichever statement ran last when a routine
' returns.
Imports SULibrary
Imports VBLibrary

Partial Module modMenuEsp

  ''' <summary>
  ''' Writes the 16 GPPROBO.EXE menu rows: a root at nrNivel 0, submenus at 1 and leaf items at 2.
  ''' inMenu is 1 exactly for rows followed by deeper rows, and 0 for leaves.
  ''' </summary>
  Private Sub VerificaInclui_GPPROBO()

    Dim iJ As Short
    Dim sINSERT() As String

    Dim sPermissaoLog As String

    ' Holds every dsTag inserted below, quoted and comma-separated, so it drops straight into the
    ' SQL IN clause. Adding or renaming a menu row means changing both places, or the permission
    ' check will not look for that tag.
    sPermissaoLog = "'GP -  Phobos', 'MenuP_Prb', 'MenuPL_Prb', 'MenuPV_Prb', 'MenuPT_Prb', 'MenuEP_Prb', 'MenuPM_Prb', 'MenuPS_Prb', 'MenuPR_Prb', 'MenuPG_Prb', 'MenuPD_Prb', 'MenuPC_Prb', 'MenuM_Prb', 'MenuMC_Prb', 'MenuG_Prb', 'MenuGG_Prb'"

    ' Slot 0 is left empty. Each ReDim Preserve below grows the array by one and fills the new
    ' last slot, so the statements land at indexes 1 to 16 in the order written, which is why the
    ' loop starts at 1.
    ReDim sINSERT(0)

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    ' No parent column is written. In the order below, each row follows the nearest earlier row
    ' with a smaller level, e.g. MenuPL_Prb (level 2) after MenuP_Prb (level 1), and MenuMC_Prb
    ' after MenuM_Prb.
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 0, 1, 'GP -  Phobos', 'GP -  PROBO')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 1, 1, 'MenuP_Prb', 'Parametrização')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuPL_Prb', 'Lotação')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuPV_Prb', 'Verbas')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuPT_Prb', 'Tipo de Lançamento x Tipo de Cálculo')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuEP_Prb', 'Escolaridade x Grau de Instrução')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuPM_Prb', 'Motivo do Término da Relação')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuPS_Prb', 'Estado Civil x Estado Civil')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuPR_Prb', 'Motivo do Início da Relação  ')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuPG_Prb', 'Grau de Parentesco')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuPD_Prb', 'Relação de Dependência')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuPC_Prb', 'Tipo de Vínculo x Situação de Contrato')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 1, 1, 'MenuM_Prb', 'Manutenção')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuMC_Prb', 'Dados Complementares')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 1, 1, 'MenuG_Prb', 'Geração')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPPROBO.EXE', 2, 0, 'MenuGG_Prb', 'Gera Arquivo')"

    ' Looks for these tags in PERMISSAONEGADA or PERMISSAOGRAVACAOEXCLUSAO. UNION ALL keeps
    ' duplicates, which does not matter because only whether a row exists is tested.
    glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA " & _
             "WHERE ChOpcao IN (" & sPermissaoLog & ")"
    glbSQL = glbSQL & "UNION ALL "
    glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO " & _
                      "WHERE ChOpcao IN (" & sPermissaoLog & ")"

    ' Menu rows are written only when this test passes and glbSnapShot, read right after the call,
    ' is not at EOF. If neither permission table lists any of the tags, nothing is inserted.
    If (Not supCreateRecordset(glbSQL, ERROR_OPTIONS_NONE, glbDatabase, glbDataBaseODBC, CURSOR_TYPE_SNAPSHOT_OPTIMISTIC, glbPlataforma)) = 0 Then
      If Not glbSnapShot.EOF Then

        ' Runs the statements in array order, so the root row goes first. The first call returning
        ' false jumps to the end label and skips every later statement. A failure on the root row
        ' means no other row is tried, and a failure part way leaves the earlier rows written.
        For iJ = 1 To VB6ArrayMethods.UBound6(sINSERT, 1)
          glbSQL = sINSERT(iJ)
          If Not supCreateRecordset(glbSQL, ERROR_OPTIONS_NONE, glbDatabase, glbDataBaseODBC, CURSOR_TYPE_LOGS_QUERIES, glbPlataforma) Then
            'Registro já incluso
            GoTo GPPROBO_APP_FINISH
          End If
        Next iJ
      End If

      ' Resets the local array to one empty slot. This runs only when the outer test passed and no
      ' INSERT failed, since the failure jump lands past it.
      ReDim sINSERT(0)
    End If

' Shared exit for normal completion and for the early jump out of the INSERT loop.
GPPROBO_APP_FINISH:

  End Sub
  ''' <summary>
  ''' Same pattern for GPSASSE.EXE with 10 rows and one more level: the root at 0, menuT_SSE at 1,
  ''' the MenuAT_SSE menu at 2 holding the level-3 items, and MenuTG_SSE as a level-2 leaf after
  ''' them.
  ''' </summary>
  Private Sub VerificaInclui_GPSASSE()

    Dim iJ As Short
    Dim sINSERT() As String

    Dim sPermissaoLog As String

    ' Must match the dsTag values below one for one. MenuATL carries no _SSE suffix here, matching
    ' its INSERT exactly, since IN tests equality of the whole value.
    sPermissaoLog = "'Gestão Pessoal SSE', 'menuT_SSE', 'MenuAT_SSE', 'MenuATC_SSE', 'MenuATL', 'MenuATB_SSE', 'MenuATP_SSE', 'MenuATI_SSE', 'MenuATV_SSE', 'MenuTG_SSE'"

    ' As above, index 0 stays empty and the ten statements occupy indexes 1 to 10.
    ReDim sINSERT(0)

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 0, 1, 'Gestão Pessoal SSE', 'CALBEFEN-CEF')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 1, 1, 'menuT_SSE', 'CALBEFEN-CEF')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 2, 1, 'MenuAT_SSE', 'Tabela')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 3, 0, 'MenuATC_SSE', 'Carreira')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 3, 0, 'MenuATL', 'Lotação')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 3, 0, 'MenuATB_SSE', 'Tipo de Benefício')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 3, 0, 'MenuATP_SSE', 'Tipo de Pensionista')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 3, 0, 'MenuATI_SSE', 'Tipo de Vínculo dos Ativos')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 3, 0, 'MenuATV_SSE', 'Verba')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    ' This leaf drops back to level 2 after the level-3 run, so it follows menuT_SSE alongside
    ' MenuAT_SSE rather than under the Tabela menu.
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSASSE.EXE', 2, 0, 'MenuTG_SSE', 'Gera Arquivo')"

    glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA " & _
             "WHERE ChOpcao IN (" & sPermissaoLog & ")"
    glbSQL = glbSQL & "UNION ALL "
    glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO " & _
                      "WHERE ChOpcao IN (" & sPermissaoLog & ")"

    ' Same gate: inserts happen only if some permission row already names one of these ten tags.
    If (Not supCreateRecordset(glbSQL, ERROR_OPTIONS_NONE, glbDatabase, glbDataBaseODBC, CURSOR_TYPE_SNAPSHOT_OPTIMISTIC, glbPlataforma)) = 0 Then
      If Not glbSnapShot.EOF Then

        For iJ = 1 To VB6ArrayMethods.UBound6(sINSERT, 1)
          glbSQL = sINSERT(iJ)
          ' A false result stops at this statement and skips to GPSASSE_APP_FINISH, leaving
          ' earlier rows written.
          If Not supCreateRecordset(glbSQL, ERROR_OPTIONS_NONE, glbDatabase, glbDataBaseODBC, CURSOR_TYPE_LOGS_QUERIES, glbPlataforma) Then
            'Registro já incluso
            GoTo GPSASSE_APP_FINISH
          End If
        Next iJ
      End If

      ReDim sINSERT(0)
    End If

GPSASSE_APP_FINISH:

  End Sub
  ''' <summary>
  ''' Same pattern for GPSicap.EXE, whose tree goes down to level 4. MenuPridemexEC is a level-3
  ''' entry with inMenu 1; its two level-4 children follow it before the level-3 Verbas item
  ''' resumes.
  ''' </summary>
  Private Sub VerificaInclui_GPSicap()

    Dim iJ As Short
    Dim sINSERT() As String

    Dim sPermissaoLog As String

    ' Must stay in step with the dsTag values inserted below, including MenuPridemexEC as written.
    sPermissaoLog = "'Gestão Pessoal CAP', 'MNUcecam1', 'MenuEsp_CAP', 'MnuEsp33_CAP', 'MnuEsp02_CAP', 'MenuPridemexEC', 'mnuEsp13_CAP', 'mnuEsp14_CAP', 'mnuEsp04_CAP', 'menuEsp4_CAP'"

    ' Statements fill indexes 1 to 10, and slot 0 is never executed.
    ReDim sINSERT(0)

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 0, 1, 'Gestão Pessoal CAP', 'C:\cvstmp\GestaoPessoal-AP1102E01_01\Fontes\gpEsp\SICAP\GPSicap.MDI')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 1, 1, 'MNUcecam1', 'SICAP')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 2, 1, 'MenuEsp_CAP', 'Tabelas')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 3, 0, 'MnuEsp33_CAP', 'Categoria Funcional')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 3, 0, 'MnuEsp02_CAP', 'Lotação')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    ' inMenu is 1 here because the next two rows are at level 4, the only level-4 rows in the
    ' module.
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 3, 1, 'MenuPridemexEC', 'Estado Civil')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 4, 0, 'mnuEsp13_CAP', 'Estado Civil SICAP')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 4, 0, 'mnuEsp14_CAP', 'Estado Civil - Estado Civil SICAP')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 3, 0, 'mnuEsp04_CAP', 'Verbas')"

    ReDim Preserve sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1) + 1)
    ' Back at level 2, so this leaf follows MNUcecam1 alongside MenuEsp_CAP, not under the Tabelas
    ' menu.
    sINSERT(VB6ArrayMethods.UBound6(sINSERT, 1)) = "INSERT INTO MenusEspecificos (nmExecutavel, nrNivel, inMenu, dsTag, dsCaption) VALUES ('GPSicap.EXE', 2, 0, 'menuEsp4_CAP', 'Gera Arquivo')"

    glbSQL = "SELECT ChOpcao FROM PERMISSAONEGADA " & _
             "WHERE ChOpcao IN (" & sPermissaoLog & ")"
    glbSQL = glbSQL & "UNION ALL "
    glbSQL = glbSQL & "SELECT ChOpcao FROM PERMISSAOGRAVACAOEXCLUSAO " & _
                      "WHERE ChOpcao IN (" & sPermissaoLog & ")"

    ' Inserts run only if the permission query finds at least one of the ten tags listed above.
    If (Not supCreateRecordset(glbSQL, ERROR_OPTIONS_NONE, glbDatabase, glbDataBaseODBC, CURSOR_TYPE_SNAPSHOT_OPTIMISTIC, glbPlataforma)) = 0 Then
      If Not glbSnapShot.EOF Then

        For iJ = 1 To VB6ArrayMethods.UBound6(sINSERT, 1)
          glbSQL = sINSERT(iJ)
          ' Stops at the first false result and jumps to GPSicap_APP_FINISH, and rows written
          ' before that point stay.
          If Not supCreateRecordset(glbSQL, ERROR_OPTIONS_NONE, glbDatabase, glbDataBaseODBC, CURSOR_TYPE_LOGS_QUERIES, glbPlataforma) Then
            'Registro já incluso
            GoTo GPSicap_APP_FINISH
          End If
        Next iJ
      End If

      ' Reached only when the outer test passed and the loop ran to its end.
      ReDim sINSERT(0)
    End If

GPSicap_APP_FINISH:

  End Sub
End Module
