' Builds and maintains the UNIDADEGESTORA data that the rest of the module reads, and answers
' lookups against it. subValidaTabelasUnidadeGestora runs everything inside one transaction. Under
' the integration flags, it saves rows before 2013 into UNIDADEGESTORALC and replaces a physical
' UNIDADEGESTORA table with the view built by subRecriaViewUnidadeGestora. It then seeds per-year
' parameter rows and user permissions for each code, and removes permissions for codes that no
' longer exist. All methods share the global glbSQL buffer, so each call overwrites the SQL text
' the previous one built.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum

Partial Public Module modLCUG
  
  ''' <summary>
  ''' Runs between supBeginTrans and supCommitTrans. Any jump to TrataErro undoes all of it, while
  ''' the early Exit Sub paths roll back on their own. parAnoExercicio is the last year for which
  ''' parameter rows are seeded.
  ''' </summary>
  Public Sub subValidaTabelasUnidadeGestora(parAnoExercicio As Short)

    On Error GoTo TrataErro

    Dim lId As DAORecordset
    Dim lComando As String = ""
    Dim lViewUG As Boolean

    SULibrary.supBeginTrans()

    'Somente para Contabilidade Pública
    If Not glbInIntegradoCM And glbinIntegradoCP Then
      ' lViewUG ends True when UNIDADEGESTORALC either doesn't exist or exists only as a view; in
      ' both cases a physical copy has to be made.
      lViewUG = False
      ' The xtype column tells a view ('V') from a user table ('U'); no row means the object
      ' doesn't exist.
      lComando = "SELECT xtype FROM SYSOBJECTS WHERE name LIKE 'UNIDADEGESTORALC'"
      If Not SULibrary.supConsultaSQL(lComando, 0, glbDataBaseODBC, lId) Then
        SULibrary.supRollback()
        Exit Sub
      Else
        If lId.EOF Then
          lViewUG = True
        Else
          If Trim(lId("xtype").Value) = "V" Then
            lViewUG = True
            ' The view is dropped so that SELECT INTO can create a table under the same name; if
            ' UNIDADEGESTORALC is already a table, it is kept and no copy is made.
            lComando = "DROP VIEW UNIDADEGESTORALC"
            If Not SULibrary.supExecutaSQL(lComando, 0, glbDataBaseODBC) Then
              SULibrary.supRollback()
              Exit Sub
            End If
          End If
        End If

        If lViewUG Then
          ' This copy must run while UNIDADEGESTORA still holds its own rows, before it is dropped
          ' below; the rebuilt view reads these saved rows for years up to 2012.
          lComando = "SELECT * INTO UNIDADEGESTORALC FROM UNIDADEGESTORA WHERE DTANO < 2013"
          If Not SULibrary.supExecutaSQL(lComando, 0, glbDataBaseODBC) Then
            SULibrary.supRollback()
            Exit Sub
          End If
        End If

      End If
      lId.Close()

      ' Only a user table ('U') is replaced; if UNIDADEGESTORA is already a view, nothing changes
      ' here.
      lComando = "SELECT xtype FROM SYSOBJECTS WHERE name LIKE 'UNIDADEGESTORA'"
      If Not SULibrary.supCreateRecordset(lComando, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lId) Then
        SULibrary.supRollback()
        Exit Sub
      End If

      If Trim(lId("xtype").Value) = "U" Then
        lComando = "DROP TABLE UNIDADEGESTORA"
        If Not SULibrary.supExecutaSQL(lComando, 0, glbDataBaseODBC) Then
          SULibrary.supRollback()
          Exit Sub
        Else
          Call subRecriaViewUnidadeGestora()
        End If
      End If
      lId.Close()
    End If
    
    Dim lRsUsuario As DAORecordset
    Dim lRsTpUG As DAORecordset
    Dim lRsDelUG As DAORecordset
    Dim lTpUG As Short
    Dim lSeqNumeracao As Short
    Dim lAnoUG As Short

    ' Picks each code below 9990 once, paired with the earliest year in which it appears; seeding
    ' starts from that first year.
    glbSQL = " SELECT DISTINCT cdunidadegestora, dtano"
    glbSQL += " From UNIDADEGESTORA"
    glbSQL += " Where cdUnidadeGestora < 9990"
    glbSQL += "   AND  DTANO = (SELECT MIN(DTANO) FROM UNIDADEGESTORA UG2"
    glbSQL += "                          WHERE UG2.cdUnidadeGestora = UNIDADEGESTORA.cdUnidadeGestora)"
    glbSQL += " GROUP  BY cdunidadegestora, dtano"

    If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRsTpUG) Then
      GoTo TrataErro
    End If

    Do While Not lRsTpUG.EOF
      ' The type is worked out once per code, from its first year, and sets 'S' or 'N' in
      ' idSequenciaPropria for every year seeded.
      lTpUG = funRetornaTipoUG(lRsTpUG("dtAno").Value, lRsTpUG("cdUnidadeGestora").Value)
      ' Example: code 10 first seen in 2010, with parAnoExercicio 2012, gives 2010, 2011 and 2012,
      ' so at most 3 modality rows and 15 contract rows. If parAnoExercicio comes before the first
      ' year, the loop doesn't run.
      For lAnoUG = lRsTpUG("dtAno").Value To parAnoExercicio
        ' funPossuiRegistroUG overwrites glbSQL, which is why each INSERT is built only after the
        ' check. Rows are added only for a missing (code, year) pair, so reruns add no duplicates.
        If Not funPossuiRegistroUG("PARAMETROSUGMODALIDADE", lRsTpUG("cdUnidadeGestora").Value, lAnoUG) Then
          glbSQL = "INSERT INTO PARAMETROSUGMODALIDADE (dtAno, cdUnidadeGestora, idSequenciaPropria) "
          glbSQL += " VALUES ( "

          glbSQL += CStr(lAnoUG) + ", "
          glbSQL &= lRsTpUG("cdUnidadeGestora").Value & ", "

          glbSQL += If(lTpUG = 1, "'S'", "'N'") + ")"
          If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo TrataErro
          End If
        End If
        ' Contract rows are all-or-nothing per year: if any row exists for that year, none of the
        ' instrument types 1 to 5 is added.
        If Not funPossuiRegistroUG("PARAMETROSUGCONTRATO", lRsTpUG("cdUnidadeGestora").Value, lAnoUG) Then
          For lSeqNumeracao = 1 To 5 Step 1
            glbSQL = "INSERT INTO PARAMETROSUGCONTRATO (dtAno, cdUnidadeGestora, idSequenciaPropria, tpInstrumentoContratual) "
            glbSQL += " VALUES ( "

            glbSQL += CStr(lAnoUG) + ", "
            glbSQL &= lRsTpUG("cdUnidadeGestora").Value & ", "

            glbSQL += If(lTpUG = 1, "'S'", "'N'") + ", "

            glbSQL += CStr(lSeqNumeracao) + ")"
            If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
              GoTo TrataErro
            End If
          Next lSeqNumeracao
        End If
      Next lAnoUG

      ' Year 0 drops the year filter, so permissions are created only when the code has no
      ' permission row at all.
      If Not funPossuiRegistroUG("PERMISSAOUSUARIOxUG", lRsTpUG("cdUnidadeGestora").Value, 0) Then
        ' The subquery takes the flag of a single group the user belongs to (TOP 1 with no ORDER
        ' BY); a user in no group gets NULL and therefore the False branch.
        glbSQL = "select U.cdusuario, (select top 1 G1.inAdministrador"
        glbSQL += "            from GrupoUsuarios G1"
        glbSQL += "            inner join grupousuarios_usuario G2 on G2.cdGrupoUsuarios = G1.cdGrupoUsuarios"
        glbSQL += "                                               and G2.cdUsuario = U.CdUsuario) as inAdministrador"
        glbSQL += " from Usuario U"
        glbSQL += " order by U.CdUsuario"

        If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRsUsuario) Then
          GoTo TrataErro
        End If

        Do While Not lRsUsuario.EOF
          glbSQL = "INSERT INTO PERMISSAOUSUARIOxUG (cdUnidadeGestora,cdUsuario,inPossuiPermissao)"
          glbSQL += " Values "
          glbSQL &= " ( " & lRsTpUG("cdUnidadeGestora").Value
          glbSQL &= " , " & lRsUsuario("cdUsuario").Value
          ' -1 is the stored true value of inAdministrador; the text of True or False goes into
          ' inPossuiPermissao accordingly.
          If lRsUsuario("inAdministrador").Value = -1 Then
            glbSQL += " , " & CStr(True) + ")"
          Else
            glbSQL += " , " & CStr(False) + ")"
          End If
          If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            GoTo TrataErro
          End If
          lRsUsuario.MoveNext()
        Loop
      End If

      lRsTpUG.MoveNext()
    Loop

    'Conteno para deletar ug que no esto na tabela UNIDADE GESTORA
    glbSQL = Nothing
    ' Starting from Nothing, += builds from an empty string; the vbCr characters serve as
    ' whitespace between clauses.
    glbSQL += vbCr & "SELECT PERMISSAOUSUARIOXUG.CDUNIDADEGESTORA"
    glbSQL += vbCr & "FROM PERMISSAOUSUARIOXUG"
    ' Lists each code that has permission rows but no row left in UNIDADEGESTORA; GROUP BY yields
    ' one DELETE per code.
    glbSQL += vbCr & "WHERE NOT EXISTS(SELECT * FROM UNIDADEGESTORA WHERE UNIDADEGESTORA.CDUNIDADEGESTORA = PERMISSAOUSUARIOXUG.CDUNIDADEGESTORA)"
    glbSQL += vbCr & "GROUP BY PERMISSAOUSUARIOXUG.CDUNIDADEGESTORA"
 
    If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRsDelUG) Then
      GoTo TrataErro
    End If

    Do While Not lRsDelUG.EOF

      glbSQL = Nothing
      glbSQL += vbCr & "DELETE FROM PERMISSAOUSUARIOxUG"
      glbSQL &= vbCr & "WHERE CDUNIDADEGESTORA = " & lRsDelUG("cdUnidadeGestora").Value
 
      If Not SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
        GoTo TrataErro
      End If

      lRsDelUG.MoveNext()

    Loop

    lRsDelUG.Close()

    SULibrary.supCommitTrans()
    Exit Sub


' Every GoTo lands here: the whole transaction is undone and the translated error is shown.
TrataErro:
    SULibrary.supRollback()
    SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err, True), vbCritical)
    Exit Sub
    Resume

  End Sub

  ''' <summary>
  ''' Recreates UNIDADEGESTORA as a view over the external database's PPAUnidadeGestora, merged with
  ''' the saved UNIDADEGESTORALC rows. CREATE VIEW fails if the name is taken, so the caller drops
  ''' the table first.
  ''' </summary>
  Public Sub subRecriaViewUnidadeGestora()

    Dim lDbExecucao As DAORecordset
    Dim lDbUnidadeGestora As DAORecordset
    Dim lDtAnoExe As String = ""
    Dim lCaminhoODBC As String = ""
    Dim lTamDSN As Short
    Dim lbIsMunicipal As Boolean

    'Recupera Database do Execution com Integrao
    locSQL = "Select Top 1 DsCaminho, dtAnoExercicio from ParametrosIntegracaoLCCP Where IdIntegracao = 2 Order By DtAnoExercicio Desc"
    ' Only the integration row (IdIntegracao 2) with the latest year is used to locate the
    ' external database.
    If Not SULibrary.supConsultaSQL(locSQL, 0, glbDataBaseODBC, lDbExecucao) Then
      SULibrary.supRollback()
      Exit Sub
    Else
      If Not lDbExecucao.EOF Then

        ' Fixed 128-character buffer for GetPrivateProfileString; the same length is passed as its
        ' size.
        lCaminhoODBC = Space(128)

        Dim sIniFile As Object
        ' Outside the desktop environment, the INI folder is the application path combined with
        ' the exercise year; on the desktop it is the stored dsCaminho.
        sIniFile = If(supAmbienteDesktop() = False, System.IO.Path.Combine(supCaminhoAplicacao(), lDbExecucao("dtAnoExercicio").Value), lDbExecucao("dsCaminho").Value)

        ' A trailing backslash is added only when missing. The call returns how many characters it
        ' copied, 0 when the key is absent.
        lTamDSN = GetPrivateProfileString("ODBC32", "DATABASE", "", lCaminhoODBC, 128, sIniFile + If((Right(sIniFile, 1) = "\"), "", "\") & "PAODBC.INI")

        ' Trims the padded buffer to the returned length; the result is the database name used as
        ' the ".DBO." prefix below.
        lDtAnoExe = Left(lCaminhoODBC, lTamDSN)

        lDbExecucao.Close()

      Else
        lDbExecucao.Close()
        SULibrary.supRollback()
        Exit Sub
      End If
    End If

    'Verifica se Municipal
    lbIsMunicipal = False
    ' UNION removes duplicate (code, type) pairs across both sources.
    locSQL = Nothing
    locSQL += " SELECT cdUnidadeGestora, idTipoInstituicao "
    locSQL += " FROM " & lDtAnoExe & ".DBO.PPAUNIDADEGESTORA"
    locSQL += " WHERE cdUnidadeGestora < 9990"
    locSQL += " UNION"
    locSQL += " SELECT cdUnidadeGestora, idTipoInstituicao"
    locSQL += " FROM UNIDADEGESTORALC"
    locSQL += " WHERE cdUnidadeGestora < 9990"
    locSQL += " GROUP BY cdUnidadeGestora, idTipoInstituicao"

    If Not SULibrary.supConsultaSQL(locSQL, 0, glbDataBaseODBC, lDbUnidadeGestora) Then
      SULibrary.supRollback()
      Exit Sub
    Else
      ' Municipal only when a single distinct pair remains and its type isn't 1. For example, code
      ' 1 with type 3 in both sources gives one row, so the view then reports type 1.
      If lDbUnidadeGestora.RecordCount = 1 And lDbUnidadeGestora("idTipoInstituicao").Value <> 1 Then
        lbIsMunicipal = True
      End If
    End If

    locSQL = Nothing

    'Monta Comando SQL para criar View
    locSQL += "CREATE VIEW UNIDADEGESTORA AS "
    locSQL += " SELECT cdUnidadeGestora, "
    locSQL += "        dsUnidadeGestora, "
    locSQL += "        CAST(cdUnidadeGestoraTCE AS VARCHAR(11)) as cdUGTCE, "
    ' dtAno is derived from the year of dtVigencia, matching the year column of the saved rows.
    locSQL += "        year(dtVigencia) as dtAno, "
    If lbIsMunicipal = True Then
      locSQL += "     1 as idTipoInstituicao, "
    Else
      locSQL += "     idTipoInstituicao, "
    End If
    locSQL += "        idSituacao, "
    locSQL += "        nrCNPJ"
    locSQL += " FROM " & lDtAnoExe & ".DBO.PPAUnidadeGestora as UGCP"

    ' Without UNIDADEGESTORALC, the view holds only the external rows.
    If funVerificaTabelaExiste("UNIDADEGESTORALC", glbDatabase, glbDataBaseODBC) Then
      ' External rows are hidden where a saved row has the same code and year, so the saved data
      ' takes precedence; saved rows enter only up to 2012.
      locSQL += " WHERE cdUnidadeGestora NOT IN "
      locSQL += "    (     "
      locSQL += "      SELECT UnidadeGestoraLC.cdUnidadeGestora "
      locSQL += "      FROM UnidadeGestoraLC  "
      locSQL += "      WHERE UnidadeGestoraLC.cdUnidadeGestora = UGCP.cdUnidadeGestora  "
      locSQL += "        AND UnidadeGestoraLC.dtAno = Year(UGCP.dtVigencia)  "
      locSQL += "    ) "
      locSQL += " "
      locSQL += " UNION "
      locSQL += " SELECT cdUnidadeGestora, "
      locSQL += "        CAST(dsUnidadeGestora AS VARCHAR(40)) AS dsUnidadeGestora,"
      locSQL += "        cdUGTCE, "
      locSQL += "        dtAno,"
      If lbIsMunicipal = True Then
        locSQL += "     1 as idTipoInstituicao,"
      Else
        locSQL += "     idTipoInstituicao,"
      End If
      locSQL += "        idSituacao, "
      locSQL += "        nrCNPJ"
      locSQL += " FROM UnidadeGestoraLC "
      locSQL += " WHERE  dtano <= 2012 "
    End If

    ' Nothing is returned to the caller; on failure, the open transaction is rolled back.
    If Not SULibrary.supExecutaSQL(locSQL, 0, glbDataBaseODBC) Then
      SULibrary.supRollback()
    End If

  End Sub

  'parTabela = Tabela onde ser feita a busca
  'parcdUG = Cdigo da Unidade Gestora
  'pardtAno = Ano referente a pesquisa
  Public Function funPossuiRegistroUG(parTabela As String, parcdUG As Short, Optional pardtAno As Short = 0) As Boolean

    ' Counts the matching rows in parTabela, which is inserted into the SQL as given; a pardtAno
    ' of 0 or below leaves out the year filter.
    On Error GoTo TrataErro

    Dim lRs As DAORecordset
    Dim lRetorno As Boolean = False

    glbSQL = "SELECT COUNT(*) as QTD FROM " & parTabela
    glbSQL += " WHERE CDUNIDADEGESTORA = " & CStr(parcdUG)
    If pardtAno > 0 Then
      glbSQL += "   AND DTANO = " & CStr(pardtAno)
    End If

    If SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRs) Then
      Return lRs("QTD").Value > 0
    End If

' If the recordset can't be opened, execution continues into this block, which shows the message
' and returns False.
TrataErro:
    SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err, True), vbCritical)
    Return lRetorno

  End Function

  ''' <summary>
  ''' With pardtAno, reads the TCE code from the unit's row at the latest year not after pardtAno;
  ''' without it, from the latest row. Rows for 2010 and 2014 with pardtAno 2012 give the 2010
  ''' value. A single space means no row was found; Nothing means a NULL value.
  ''' </summary>
  Public Function funRetornaCdUgTCE(ByVal parcdUnidadeGestora As Short, Optional ByVal pardtAno As Short = 0) As String

    Dim lRetorno As String = " "
    Dim lRs As DAORecordset

    Try
      glbSQL = "SELECT TOP 1 UG.cdUGTCE FROM UnidadeGestora UG WHERE UG.cdUnidadeGestora = " & parcdUnidadeGestora
      If pardtAno <> 0 Then
        glbSQL += "   AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
        glbSQL += "                   WHERE UG2.cdunidadegestora =  UG.cdunidadegestora"
        glbSQL += "                   AND UG2.dtAno <= " & CStr(pardtAno)
        glbSQL += "                  )"
      End If
      glbSQL += " ORDER BY UG.dtAno DESC"

      If SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRs) Then
        If lRs.RecordCount > 0 Then
          lRetorno = If(IsNull(lRs("cdUGTCE").Value), Nothing, lRs("cdUGTCE").Value)
        End If
        lRs.Close()
      End If

    Catch ex As Exception
      SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err, True), vbCritical)
    End Try

    Return lRetorno

  End Function

  ''' <summary>
  ''' Each code below 9990 is taken at its latest year up to pardtAno, and kept only if it comes
  ''' first, by idtipoInstituicao, cdUGTCE and cdUnidadeGestora, among the rows that share its TCE
  ''' code. Locate then finds parcdUGTCE in memory; -1 means no match.
  ''' </summary>
  Public Function funRetornaCdUnidadeGestora(ByVal parcdUGTCE As Short, ByVal pardtAno As Short) As Integer

    Dim lRetorno As Integer
    Dim lcsUG As New clsContainer

    Try
      lRetorno = -1
      glbSQL = "SELECT cdUnidadeGestora,cdUGTCE "
      glbSQL += "FROM UnidadeGestora UG "
      glbSQL += "WHERE "
      glbSQL += " UG.dtano = (SELECT Max(UG2.dtano)"
      glbSQL += "                  FROM   UNIDADEGESTORA UG2"
      glbSQL += "                  WHERE  UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
      glbSQL += "                     AND UG2.dtAno <= " & CStr(pardtAno)
      glbSQL += "                 )"
      glbSQL += " AND UG.cdUnidadeGestora < 9990 "
      glbSQL += " AND UG.cdUnidadeGestora = ( "
      glbSQL += "       SELECT TOP 1 cdUnidadeGestora "
      glbSQL += "       FROM UnidadeGestora UGTCE "
      glbSQL += "       WHERE UGTCE.cdUGTCE = UG.cdUGTCE "
      glbSQL += "       ORDER BY idtipoInstituicao,cdUGTCE,cdUnidadeGestora )"

      If lcsUG.LoadFromSQL(glbSQL, glbDataBaseODBC, 0, False) Then
        If Not lcsUG.EOF Then
          If lcsUG.Locate("cdUGTCE", CStr(parcdUGTCE)) Then
            lRetorno = lcsUG.FieldByName("cdUnidadeGestora").AsInteger
          End If
        End If
        lcsUG = Nothing
      End If

    Catch ex As Exception
      lcsUG = Nothing
      SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err, True), vbCritical)
    End Try

    Return lRetorno

  End Function

  ''' <summary>
  ''' Returns the codes that share a TCE code as a list in parentheses, such as (3,7,12), or a
  ''' single space when none is found. pardtAno limits each code to its row at the latest year up to
  ''' that value.
  ''' </summary>
  Public Function funRetornaGrupoUGsOrgaoTCE(ByVal parcdUGTCE As Short, Optional ByVal pardtAno As Short = 0) As String

    Dim lRetorno As String = " "
    Dim lcsUGs As New clsContainer

    Dim lstrUGs As String = ""

    Try
      glbSQL = "SELECT DISTINCT cdUnidadeGestora FROM UnidadeGestora UG WHERE UG.cdUGTCE = " & fugAjustaCampoSQL(CStr(parcdUGTCE), enuContainerDataType.cdeInteger, False)

      If pardtAno <> 0 Then
        glbSQL += "   AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2 "
        glbSQL += "                   WHERE UG2.cdunidadegestora =  UG.cdunidadegestora"
        glbSQL += "                   AND UG2.dtAno <= " & CStr(pardtAno)
        glbSQL += "                  )"
      End If

      If lcsUGs.LoadFromSQL(glbSQL, Nothing, 0, False) Then
        If lcsUGs.Count > 0 Then
          While Not lcsUGs.EOF
            lstrUGs += lcsUGs.FieldByName("cdUnidadeGestora").AsString
            ' The separator is skipped once Index reaches Count.
            If lcsUGs.Index < lcsUGs.Count Then
              lstrUGs += ","
            End If
            lcsUGs.MoveNext()
          End While
          lRetorno = "(" + lstrUGs + ")"
        End If
        lcsUGs = Nothing
      End If

    Catch ex As Exception

      SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err, True), vbCritical)

    End Try

    Return lRetorno

  End Function

  ''' <summary>
  ''' 'S' in the matching contract parameter row gives 1, any other value gives 2. When there is no
  ''' row or an error occurs, no Return runs and the Short default of 0 comes back.
  ''' </summary>
  Public Function funRetornaSeqNumercaoUG(parcdUG As Short, pardtAno As Short, parTpContrato As Short) As Short

    Try

      Dim lRs As DAORecordset
      glbSQL = "SELECT idSequenciaPropria FROM PARAMETROSUGCONTRATO "
      glbSQL += " WHERE cdUnidadeGestora = " & CStr(parcdUG)
      glbSQL += "   AND dtAno = " & CStr(pardtAno)
      glbSQL += "   AND tpInstrumentoContratual = " & CStr(parTpContrato)

      If SULibrary.supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, lRs) Then
        If Not lRs.EOF Then
          If lRs("idSequenciaPropria").Value = "S" Then
            Return 1
          Else
            Return 2
          End If
        End If
      End If

    Catch ex As Exception
      SULibrary.supSMsgBox(SULibrary.supRetornaErroTraduzido(Err, True), vbCritical)
    End Try

  End Function

End Module
