' Two private steps of the RAIS generation controller work on the company database through
' supCreateRecordset and module-level fields. CopiaEmpresaOrigem reads the RAIS table, optionally
' joined to Funcionario and narrowed by the employee selection, and copies each row into
' RAISAgrupada with one literal INSERT per row, updating a progress panel and checking for
' cancellation as it goes. CriaTabela drops and rebuilds the RAIS table, in the destination
' database when glfAcessaDestino is set and in the current company database otherwise, adds its
' primary key, and then creates a RAISWork table named from a timer value in the work database.
' The snpWk recordset and the glf/glb fields carry the query, counters and flags between these
' steps. Both functions return -1 on success and 0 when a database call fails.
Imports VBLibrary
Imports GP.Comum
Imports SULibrary
Imports SULibrary.Plataforma
Imports SULibrary.Variaveis
Imports SULibrary.CamadaDados
Imports SUControls


Partial Public Class clrGeracaoRais
   Inherits SUControlador


  
   ''' <summary>
   ''' Copies the selected RAIS rows into RAISAgrupada, building each INSERT by hand from the
   ''' current row of snpWk; returns -1 on completion or confirmed cancel, 0 if the query or any
   ''' insert fails.
   ''' </summary>
   Private Function CopiaEmpresaOrigem() As Short
      Dim strSql As String

      ' The result starts at -1 and only the error label sets it to 0, so both the normal end and
      ' a confirmed cancel return -1.
      CopiaEmpresaOrigem = -1

      ' Counts copied rows; it is the numerator of the progress percentage below.
      glfCdContador = 0


      ' With no filter this reads every RAIS row of the current company database.
      strSql = "SELECT RAIS.* FROM RAIS "
      ' The join to Funcionario and the selection filter are added only when the filter option is
      ' not "T" and the company being processed is the current one; otherwise all RAIS rows are
      ' copied.
      If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "T" And glfcdEmpresa = glbCdEmpresa Then
         strSql = strSql & " , Funcionario where Rais.nrMatricula = Funcionario.cdmatricula "
         strSql = strSql & "   and Rais.sqContrato = Funcionario.sqContrato "
         strSql = strSql & funSQLSelecao(glfTabelaWork, dadosSelecaoFuncionario)
         'substitui
         If glfTabelaWork <> "Funcionario" Then
            ' When the selection is built on a work table other than Funcionario, the query text
            ' is passed through subTabWorkFuncionarioSubstituicao and its result replaces strSql.
            strSql = subTabWorkFuncionarioSubstituicao(glfTabelaWork, strSql)
         End If
      End If

      ''cria recordset funcionario
      If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpWk) Then GoTo L_CopiaEmpresaOrigem_000

      ' One INSERT per source row; the values appended below must stay in the same order as the
      ' column list, or data lands in the wrong columns.
      While Not snpWk.EOF
         strSql = "INSERT INTO RAISAgrupada " & vbCrLf & _
                  "                           (" & vbCrLf & _
                  "                              NrCGC, " & vbCrLf & _
                  "                              NrPrefixo, " & vbCrLf & _
                  "                              NrPISPASEP, " & vbCrLf & _
                  "                              NrMatricula, " & vbCrLf & _
                  "                              SqContrato, " & vbCrLf & _
                  "                              nmEmpregado, " & vbCrLf & _
                  "                              DtNascimento, " & vbCrLf & _
                  "                              CdNacionalidade, " & vbCrLf & _
                  "                              DtAnoChegada, " & vbCrLf & _
                  "                              CdInstrucao, " & vbCrLf & _
                  "                              NrCPF, " & vbCrLf & _
                  "                              NrCarteiraTrabalho, " & vbCrLf & _
                  "                              NrSerieCarteiraTrab, " & vbCrLf & _
                  "                              DtAdmissao, " & vbCrLf & _
                  "                              CdTipoAdmissao, " & vbCrLf & _
                  "                              CdTipoSalario, " & vbCrLf & _
                  "                              QtHorasSemana, " & vbCrLf & _
                  "                              CdCBOGrupo, " & vbCrLf & _
                  "                              cdCboCargo, " & vbCrLf & _
                  "                              CdCBOGrupo94, " & vbCrLf & _
                  "                              cdCboCargo94, " & vbCrLf & _
                  "                              cdVinculo, " & vbCrLf & _
                  "                              CdDesligamento, " & vbCrLf & _
                  "                              DtDMDesligamento, " & vbCrLf & _
                  "                              dtMesAdDecimo13Sal, " & vbCrLf & _
                  "                              DtMesDecimo13Sal, " & vbCrLf & _
                  "                              CdRacaCor, " & vbCrLf & _
                  "                              CdDeficiente, " & vbCrLf & _
                  "                              InAlvara, " & vbCrLf & _
                  "                              cdmtAfast1, " & vbCrLf & _
                  "                              dtInicioAfast1, " & vbCrLf & _
                  "                              dtFimAfast1, " & vbCrLf & _
                  "                              cdmtAfast2, " & vbCrLf & _
                  "                              dtInicioAfast2, " & vbCrLf & _
                  "                              dtFimAfast2, " & vbCrLf & _
                  "                              cdmtAfast3, " & vbCrLf & _
                  "                              dtInicioAfast3, " & vbCrLf & _
                  "                              dtFimAfast3, " & vbCrLf & _
                  "                              qtTotalAfast, " & vbCrLf & _
                  "                              cdSindicato, " & vbCrLf & _
                  "                              cdFilial, " & vbCrLf & _
                  "                              cdEmpresa, " & vbCrLf & _
                  "                              inControle, " & vbCrLf & _
                  "                              TpSexo," & vbCrLf & _
                  "                              CategoriaTrabalhador" & vbCrLf & _
                  "                           ) " & vbCrLf & _
                  "                       VALUES " & vbCrLf & _
                  "                           ("

         ' The row keeps its own NrCGC only when chkAgrupada is not 1 and chkTotaliza is set; in
         ' every other case glfNrInscricao is written, so all rows share one inscription number.
         If chkAgrupada.Value <> 1 Then
            If chkTotaliza.Value Then
               strSql = strSql & snpWk("NrCGC").Value & ", "
            Else
               strSql = strSql & glfNrInscricao & ", "
            End If
         Else
            strSql = strSql & glfNrInscricao & ", "
         End If
         strSql = strSql & snpWk("NrPrefixo").Value & ", "
         strSql = strSql & snpWk("NrPISPASEP").Value & ", "
         strSql = strSql & snpWk("NrMatricula").Value & ", "
         strSql = strSql & snpWk("sqContrato").Value & ", "
         ' Concatenating with "" turns a Null name into an empty string, and single quotes are
         ' doubled so a name such as D'Avila stays inside the SQL literal.
         strSql = strSql & "'" & Replace("" & snpWk("NmEmpregado").Value, "'", "''") & "', "
         If IsNull(snpWk("DtNascimento").Value) Then
            strSql = strSql & "Null, "
         Else
            ' Dates go in as #mm/dd/yyyy# literals, so 5 March 1990 becomes #03/05/1990#; a Null
            ' birth date is written as SQL Null.
            strSql = strSql & "#" & VB6Methods.Format6(snpWk("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
         End If
         strSql = strSql & snpWk("cdNacionalidade").Value & ", "
         ' A Null arrival year and a zero year are both written as 0, so this column never
         ' receives Null.
         If IsNull(snpWk("dtAnoChegada").Value) Then
            strSql = strSql & "0, "
         ElseIf snpWk("dtAnoChegada").Value = 0 Then
            strSql = strSql & "0, "
         Else
            strSql = strSql & snpWk("dtAnoChegada").Value & ", "
         End If
         strSql = strSql & snpWk("CdInstrucao").Value & ", "
         strSql = strSql & snpWk("nrCPF").Value & ", "
         ' glbItemSelect is reused as a scratch variable; Val turns the cleaned number into a
         ' numeric literal, and text that Val cannot read gives 0.
         glbItemSelect = LimpaDados(snpWk("NrCarteiraTrabalho").Value, 2)
         strSql = strSql & Val(glbItemSelect) & ", "
         If Not IsNullOrEmpty(snpWk("NrSerieCarteiraTrab").Value) Then
            glbItemSelect = LimpaDados(snpWk("NrSerieCarteiraTrab").Value, 0)
         Else
            glbItemSelect = ""
         End If
         ' The series goes through Val, is trimmed and cut to five characters: "01234567" becomes
         ' 1234567 and then "12345"; a missing series gives Val("") = 0 and is stored as "0".
         strSql = strSql & "'" & Mid$(Trim(Val(glbItemSelect)), 1, 5) & "', "
         ' The admission date has no Null check, unlike the other dates, so the source row must
         ' have one.
         strSql = strSql & "#" & VB6Methods.Format6(snpWk("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
         strSql = strSql & snpWk("cdTipoAdmissao").Value & ", "
         strSql = strSql & "'" & snpWk("CdTipoSalario").Value & "', "
         strSql = strSql & snpWk("QtHorasSemana").Value & ", "
         strSql = strSql & snpWk("CdCBOGrupo").Value & ", "
         strSql = strSql & snpWk("cdCboCargo").Value & ", "
         ' The two CBO94 columns are always written as 0, whatever the source row holds.
         strSql = strSql & "0, "
         strSql = strSql & "0, "
         strSql = strSql & snpWk("cdVinculo").Value & ", "
         strSql = strSql & snpWk("cdDesligamento").Value & ", "
         If IsNull(snpWk("DtDMDesligamento").Value) Then
            strSql = strSql & "Null, "
         Else
            strSql = strSql & "#" & VB6Methods.Format6(snpWk("DtDMDesligamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
         End If
         strSql = strSql & snpWk("dtMesAdDecimo13Sal").Value & ", "
         strSql = strSql & snpWk("DtMesDecimo13Sal").Value & ", "
         strSql = strSql & "'" & snpWk("CdRacaCor").Value & "'" & ", "
         strSql = strSql & "'" & snpWk("CdDeficiente").Value & "'" & ", "
         ' A Null InAlvara is written as a single space; InControle and TpSexo below follow the
         ' same rule.
         strSql = strSql & "'" & If(IsNull(snpWk("InAlvara").Value), " ", snpWk("InAlvara").Value) & "'" & ", "

         strSql = strSql & snpWk("cdmtAfast1").Value & ", "
         If IsNull(snpWk("dtInicioAfast1").Value) Then
            strSql = strSql & "Null, "
         Else
            strSql = strSql & "#" & VB6Methods.Format6(snpWk("dtInicioAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
         End If

         If IsNull(snpWk("dtFimAfast1").Value) Then
            strSql = strSql & "Null, "
         Else
            strSql = strSql & "#" & VB6Methods.Format6(snpWk("dtFimAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
         End If

         strSql = strSql & snpWk("cdmtAfast2").Value & ", "
         If IsNull(snpWk("dtInicioAfast2").Value) Then
            strSql = strSql & "Null, "
         Else
            strSql = strSql & "#" & VB6Methods.Format6(snpWk("dtInicioAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
         End If

         If IsNull(snpWk("dtFimAfast2").Value) Then
            strSql = strSql & "Null, "
         Else
            strSql = strSql & "#" & VB6Methods.Format6(snpWk("dtFimAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
         End If

         strSql = strSql & snpWk("cdmtAfast3").Value & ", "
         If IsNull(snpWk("dtInicioAfast3").Value) Then
            strSql = strSql & "Null, "
         Else
            strSql = strSql & "#" & VB6Methods.Format6(snpWk("dtInicioAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
         End If

         If IsNull(snpWk("dtFimAfast3").Value) Then
            strSql = strSql & "Null, "
         Else
            strSql = strSql & "#" & VB6Methods.Format6(snpWk("dtFimAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
         End If
         strSql = strSql & snpWk("qtTotalAfast").Value & ", "

         strSql = strSql & snpWk("cdSindicato").Value & ", "
         strSql = strSql & snpWk("cdFilial").Value & ", "

         ' cdEmpresa is always the current company code, not the value stored in the source row.
         strSql = strSql & glbCdEmpresa & ", "
         'InControle
         strSql = strSql & "'" & If(IsNull(snpWk("InControle").Value), " ", snpWk("InControle").Value) & "'" & ","

         'Tipo Sexo
         strSql = strSql & "'" & If(IsNull(snpWk("tpSexo").Value), " ", snpWk("tpSexo").Value) & "',"
         strSql = strSql & snpWk("CategoriaTrabalhador").Value & ")"

         ' A failed insert jumps to the error label, so the function returns 0 and the remaining
         ' rows are not copied.
         If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Empresa, glbPlataforma) Then GoTo L_CopiaEmpresaOrigem_000

         ' The cursor advances before the progress update; the counter below already includes the
         ' row just inserted.
         snpWk.MoveNext()
         'grava evento
         glfCdContador += 1
         ' The percentage is copied rows times 100 over the record count: after 50 of 200 rows
         ' this gives 25.
         glbItemSelect = (glfCdContador * 100) / snpWk.RecordCount
         ' The panels are updated only in the desktop environment; elsewhere the percentage is
         ' still computed but not shown.
         If supAmbienteDesktop() Then
            ''Dispara evento
            CObj(pnlProcesso).Caption = glfAviso
            CObj(pnlProcesso).Refresh()
            CObj(pnlProgresso).FloodPercent = glbItemSelect
         End If

         ' glfCancela is set to -1 elsewhere to request a stop; if the user confirms, the function
         ' exits with -1, and if not, the flag is reset and copying continues.
         If glfCancela = -1 Then
            If supFMsgBox("Confirma o cancelamento?", vbYesNo + vbQuestion, 0) = vbYes Then Exit Function
            glfCancela = 0

         End If
         ' Lets pending UI events run between rows, which refreshes the panels and gives a cancel
         ' request a chance to set glfCancela.
         VB6Methods.DoEvents6()
      End While
      ''fecha snapshot
      snpWk.Close()

      Exit Function

' Reached only when a database call fails.
L_CopiaEmpresaOrigem_000:

      CopiaEmpresaOrigem = 0

   End Function

   ''' <summary>
   ''' Rebuilds the RAIS table and its primary key in the destination or current company database,
   ''' then creates a new RAISWork table in the work database; returns -1 on success, 0 on failure.
   ''' </summary>
   Private Function CriaTabela() As Short
      ' Errors are ignored during the first drop, so a RAIS table that does not exist yet does not
      ' abort the rebuild.
      On Error Resume Next
      Dim strSql As String

      CriaTabela = -1

      strSql = "DROP TABLE RAIS"

      ' glfAcessaDestino selects the database; the create and the primary key below use the same
      ' choice, so all three statements hit the same database.
      If glfAcessaDestino Then
         If Not supCreateRecordset(strSql, 128, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.Empresa, glbPlataforma) Then
         End If
      Else
         If Not supCreateRecordset(strSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Empresa, glbPlataforma) Then
         End If
      End If

      ' From here on, any runtime error sends control to the label that returns 0.
      On Error GoTo L_CriaTabela_000

      'cria a tabela
      strSql = "CREATE TABLE RAIS " & vbCrLf & _
               "                       (" & vbCrLf & _
               "                          nrCgc                Float NOT NULL," & vbCrLf & _
               "                          nrPrefixo            SMALLINT NOT NULL," & vbCrLf & _
               "                          nrMatricula          int NOT NULL," & vbCrLf & _
               "                          sqContrato           SMALLINT NOT NULL," & vbCrLf & _
               "                          nrPisPasep           Float NOT NULL," & vbCrLf & _
               "                          nmEmpregado          varchar (" & CStr(60) & ") NOT NULL," & vbCrLf & _
               "                          dtNascimento         datetime ," & vbCrLf & _
               "                          cdNacionalidade      SMALLINT NOT NULL," & vbCrLf & _
               "                          dtAnoChegada         SMALLINT NOT NULL," & vbCrLf & _
               "                          cdInstrucao          SMALLINT NOT NULL," & vbCrLf & _
               "                          nrCpf                Float NOT NULL," & vbCrLf & _
               "                          nrCarteiraTrabalho   FLOAT NOT NULL," & vbCrLf & _
               "                          nrSerieCarteiraTrab  VARCHAR(5) NOT NULL," & vbCrLf & _
               "                          dtAdmissao           datetime NOT NULL," & vbCrLf & _
               "                          cdTipoAdmissao       SMALLINT NOT NULL," & vbCrLf & _
               "                          cdTipoSalario        SMALLINT NOT NULL," & vbCrLf & _
               "                          qtHorasSemana        SMALLINT NOT NULL," & vbCrLf & _
               "                          cdCBOGrupo           SMALLINT NOT NULL," & vbCrLf & _
               "                          cdCBOCargo           SMALLINT NOT NULL," & vbCrLf & _
               "                          cdCBOGrupo94         SMALLINT NOT NULL," & vbCrLf & _
               "                          cdCBOCargo94         SMALLINT NOT NULL," & vbCrLf & _
               "                          cdVinculo            SMALLINT NOT NULL," & vbCrLf & _
               "                          cdDesligamento       SMALLINT NOT NULL," & vbCrLf & _
               "                          dtDMDesligamento     datetime ," & vbCrLf & _
               "                          dtMesAdDecimo13Sal   SMALLINT NOT NULL," & vbCrLf & _
               "                          dtMesDecimo13Sal     SMALLINT NOT NULL," & vbCrLf & _
               "                          CdRacaCor            varchar (1) NOT NULL," & vbCrLf & _
               "                          TpSexo               TEXT (1) NOT NULL," & vbCrLf & _
               "                          InAlvara             TEXT (1) NOT NULL," & vbCrLf & _
               "                          cdmtAfast1           SMALLINT NOT NULL," & vbCrLf & _
               "                          dtInicioAfast1       DATETIME," & vbCrLf & _
               "                          dtFimAfast1          DATETIME," & vbCrLf & _
               "                          cdmtAfast2           SMALLINT NOT NULL," & vbCrLf & _
               "                          dtInicioAfast2       DATETIME," & vbCrLf & _
               "                          dtFimAfast2          DATETIME," & vbCrLf & _
               "                          cdmtAfast3           SMALLINT NOT NULL," & vbCrLf & _
               "                          dtInicioAfast3       DATETIME," & vbCrLf & _
               "                          dtFimAfast3          DATETIME," & vbCrLf & _
               "                          qtTotalAfast         SMALLINT NOT NULL," & vbCrLf & _
               "                          cdDeficiente         TEXT (1) NOT NULL," & vbCrLf & _
               "                          cdSindicato          SMALLINT NOT NULL," & vbCrLf & _
               "                          cdFilial             SMALLINT NOT NULL," & vbCrLf & _
               "                          cdEmpresa            SMALLINT NOT NULL," & vbCrLf & _
               "                          inControle           SMALLINT," & vbCrLf & _
               "                          CategoriaTrabalhador INT" & vbCrLf & _
               "                       )"

      ' Both branches continue at the primary key step; the destination branch jumps to
      ' L_CriaTabela_010 explicitly, while the other one falls through to it.
      If glfAcessaDestino Then
         If Not supCreateRecordset(strSql, 0, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.Empresa, glbPlataforma) Then
            GoTo L_CriaTabela_000
         Else
            GoTo L_CriaTabela_010
         End If
      Else
         If Not supCreateRecordset(strSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Empresa, glbPlataforma) Then GoTo L_CriaTabela_000
      End If

' The key nrCgc, nrPrefixo, nrMatricula, sqContrato makes any later insert that repeats these four
' values fail; WITH NOCHECK and CLUSTERED are SQL Server syntax.
L_CriaTabela_010:

      'Cria Chave Primaria
      strSql = "ALTER TABLE RAIS WITH NOCHECK ADD" & vbCrLf & _
               "                 CONSTRAINT PK_RAIS PRIMARY KEY CLUSTERED" & vbCrLf & _
               "                (nrCgc,nrPrefixo,nrMatricula,sqContrato)"

      If glfAcessaDestino Then
         If Not supCreateRecordset(strSql, 512, glfDataBaseEmpresaDestino, glfDataBaseEmpresadestinoODBC, TipoRecordset.Empresa, glbPlataforma) Then GoTo L_CriaTabela_000
      Else
         If Not supCreateRecordset(strSql, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Empresa, glbPlataforma) Then GoTo L_CriaTabela_000
      End If

L_CriaTabela_020:

      ' The table name adds the VB6Methods.Timer6 value plus 1000, formatted to six digits; a
      ' timer value of 45000.4 gives RAISWork046000.
      glfNomeTabela = "RAISWork" & VB6Methods.Format6(VB6Methods.Timer6() + 1000, "000000", 0, 0)

      ' Removes any earlier table with the same name; a False result from this drop is ignored so
      ' that the create can still run.
      strSql = "DROP TABLE " & glfNomeTabela

      'executa o comando
      If Not supCreateRecordset(strSql, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Empresa, glbPlataforma) Then
      End If

      ' The work table keeps start and end dates, a RAIS code and a day count; it is created in
      ' the work database, not in the company database.
      strSql = String.Format("CREATE TABLE {0} " & vbCrLf & _
               "                        (" & vbCrLf & _
               "                           dtInicio DATETIME NOT NULL," & vbCrLf & _
               "                           dtFim    DATETIME NOT NULL," & vbCrLf & _
               "                           cdRais   SMALLINT NOT NULL," & vbCrLf & _
               "                           nrDias   SMALLINT NOT NULL" & vbCrLf & _
               "                        )", glfNomeTabela)
      'Executa o comando
      If Not supCreateRecordset(strSql, 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.Empresa, glbPlataforma) Then GoTo L_CriaTabela_000

      ' All statements succeeded, so the -1 set at the start is returned.
      Exit Function

' Any failed create, primary key or work table statement ends here and the function returns 0; a
' failure in the first RAIS drop never reaches this label.
L_CriaTabela_000:

      CriaTabela = 0

   End Function

End Class
