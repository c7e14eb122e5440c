' Maintains the SEFIP data for one competence entered on the form, working in the grouping
' company's database. It records which matriculas have complementary calculations, rewrites the
' collection-situation fields of the type-0 record, and reads the normal type-12 record. It also
' loads the grouped companies into an array and deactivates and deletes a competence's stored
' history. The methods share the form controls below and globals such as
' glffk_SEFIP_Historico_Competencia and glfnmBancoEmpresaAgrupadora. They also share glbSnapShot,
' which holds the rows of the last supCreateRecordset call. Throughout, the code treats a False
' return from supCreateRecordset as success. Exceptions are shown in a message box and leave the
' function's default result.
Imports VBLibrary
Imports SULibrary.modSUSQL
Imports System.Reflection.Assembly
Imports SULibrary

Partial Public Class clrGeracaoGfip
    Inherits SUControlador

    ''' <summary>
    ''' Form inputs read by the methods below: the 13th-competence flag, the competence mask in
    ''' MM/YYYY form, and the FGTS and social security collection combos with their dates.
    ''' </summary>
    Public WithEvents chkCompetencia13 As SUControls.ISUCheckBox
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents CboInRecolhimentoFgts As SUControls.ISUComboBox
    Public WithEvents MskDtRecFGTS As SUControls.ISUMask
    Public WithEvents CboinRecolhimentoPrevSocial As SUControls.ISUComboBox
    Public WithEvents MskDtRecPrevSocial As SUControls.ISUMask

    '-----------------------------------------------------------
    ' Retorna se uma determinada verba de Fatores de
    ' Retencao (Prev. e FGTS) foi informada para determinada
    ' matricula/Competencia/Tipo Calculo.
    '-----------------------------------------------------------
    Private Function funRetornaVerbaRetencaoFichaFinanceira(ByVal parcdMatricula As Object, _
                                                            ByVal parsqContrato As Object, _
                                                            ByVal pardtCompetenciaFicha As Date, _
                                                            ByVal parTipoCalculo As TipoCalculo) As Boolean

        ' Stays False unless the query runs and finds a row, so a failed query, no rows or an
        ' exception all report that the retention item was not entered.
        funRetornaVerbaRetencaoFichaFinanceira = False
        Try

            ' Existence test for item 1245 only; TOP 1 is enough because just EOF is checked.
            ' Matricula and contract are concatenated as given, so callers must pass values
            ' already valid as SQL literals.
            If Not supCreateRecordset(" Select top 1 cdverba from fichafinanceira  " & _
                                      " WHERE tpcalculo = " & parTipoCalculo & _
                                      " And DtCompetencia = " & funSQLAjustaData(pardtCompetenciaFicha) & _
                                      " And cdMatricula = " & parcdMatricula & _
                                      " And sqContrato = " & parsqContrato & _
                                      " And cdVerba = " & 1245, 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                ' The rows of a successful supCreateRecordset are read through the shared
                ' glbSnapShot.
                If Not glbSnapShot.EOF Then
                    funRetornaVerbaRetencaoFichaFinanceira = True
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    '--------------------------------------------------------------------------------------
    'Funcao responsavel por alterar movimentacao de competencia normal com ficha
    'apenas para matriculas que possuem calculo complementar nesta competencia
    'Regra: Ficha complementar esta criada e movimento normal em cfe dezembro
    'e no modulo laranja nao foi criado layout.
    '--------------------------------------------------------------------------------------
    Private Function funAtualizaMatriculasCalculoComplementar() As Boolean
        Dim strSQL As String = ""

        ' Becomes True only when the INSERT statement runs without a failure report. Inserting
        ' zero rows still counts as success.
        funAtualizaMatriculasCalculoComplementar = False

        Try
            ' Builds one INSERT ... SELECT that links each type-30 movement row of the current
            ' competence history to every complementary calculation found for the same matricula
            ' and contract.
            strSQL = "INSERT INTO " & glfnmBancoEmpresaAgrupadora & ".dbo."
            strSQL += "Sefip_historico_competencia_ficha_comp (FK_SEFIPMOVIMENTO, TP_CALCULO, SQ_HABILITACAO)"
            strSQL += " Select"
            strSQL += "   Sefipmovimento.Pkid                        As Fk_sefipmovimento,"
            strSQL += "   Matriculacalculocomplementar.Tpcalculo     As Tp_calculo,"
            strSQL += "   Matriculacalculocomplementar.Sqhabilitacao As Sq_habilitacao"
            strSQL += " FROM"
            ' Left side of the join: only type-30 movement rows of the history identified by
            ' glffk_SEFIP_Historico_Competencia.
            strSQL += "   (Select"
            strSQL += "      Sefipmovimento.Pkid,"
            strSQL += "      Sefipmovimento.Cdmatricula,"
            strSQL += "      Sefipmovimento.Sqcontrato"
            strSQL += "    FROM"
            strSQL += "      Sefipmovimento"
            strSQL += "    WHERE  Tpregistro = 30"
            strSQL += "       And Fk_sefip_historico_competencia = " & glffk_SEFIP_Historico_Competencia
            strSQL += "   ) As Sefipmovimento"
            strSQL += "   "
            ' Right side: the union of two sources of complementary calculations, each reduced to
            ' matricula, contract, calc type, habilitation and competence.
            strSQL += "   INNER JOIN (Select"
            strSQL += "                 FichafinanceiraMatricula.Cdmatricula,"
            strSQL += "                 FichafinanceiraMatricula.Sqcontrato,"
            strSQL += "                 FichafinanceiraMatricula.Tpcalculo,"
            strSQL += "                 FichafinanceiraMatricula.Sqhabilitacao,"
            strSQL += "                 FichafinanceiraMatricula.Dtcompetencia"
            strSQL += "               FROM"
            strSQL += "                 (Select"
            strSQL += "                    Cdmatricula,"
            strSQL += "                    Sqcontrato,"
            strSQL += "                    Tpcalculo,"
            strSQL += "                    Sqhabilitacao,"
            strSQL += "                    Dtcompetencia"
            strSQL += "                  FROM"
            strSQL += "                    Fichafinanceira"
            ' Prefixing "01/" to the MM/YYYY mask gives the first day of the competence, which is
            ' how competences are stored in Fichafinanceira.
            strSQL += "                  WHERE  Dtcompetencia = " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)
            strSQL += "                     And Sqhabilitacao > 0"
            ' First source: records of this competence with calc type 10 whose habilitation equals
            ' glfsqHabilitacaoCalcComplementar. Val turns an empty or non-numeric global into 0,
            ' and 0 can never pass the Sqhabilitacao > 0 test.
            strSQL += "                     And (Tpcalculo = " & 10
            strSQL += "                          And Sqhabilitacao =  " & Val(glfsqHabilitacaoCalcComplementar)
            strSQL += "                         )"
            strSQL += "                  "
            strSQL += "              UNION "
            strSQL += "                        Select"
            strSQL += "                          Fichafinanceira.Cdmatricula,"
            strSQL += "                          Fichafinanceira.Sqcontrato,"
            strSQL += "                          Fichafinanceira.Tpcalculo,"
            ' Second source: type-2 records for rescinded matriculas. Habilitation is forced to 1,
            ' and the competence is replaced by the first day of the rescission month.
            strSQL += "                          1                                                                                                                                                  As Sqhabilitacao, "
            ' Builds the text 'month/01/year' and casts it. For example, a rescission in month 3
            ' gives '3/01/' followed by the year. The result is the first day of that month.
            strSQL += "                          Cast (Cast (Month (Historicorescisao.Dtrescisao) As VARCHAR (2)) + "
            strSQL += "                                '/01/' + "
            strSQL += "                                Cast (Year (Historicorescisao.Dtrescisao) AS VARCHAR (4)) AS DATETIME) "
            strSQL += "                                AS Dtcompetencia "
            strSQL += "                        FROM"
            strSQL += "                          Fichafinanceira"
            strSQL += "                          INNER JOIN (SELECT"
            strSQL += "                                        Historicorescisaotemp.Cdmatricula,"
            strSQL += "                                        Historicorescisaotemp.Sqcontrato,"
            strSQL += "                                        Historicorescisaotemp.Dtrescisao"
            strSQL += "                                      FROM"
            strSQL += "                                        Historicorescisao AS Historicorescisaotemp"
            ' Only keeps rescissions whose month equals the competence being generated.
            strSQL += "                                      WHERE  Cast (Cast (Month (Historicorescisaotemp.Dtrescisao) AS VARCHAR (2)) + "
            strSQL += "                                                        '/01/' + "
            strSQL += "                                                        Cast (Year (Historicorescisaotemp.Dtrescisao) AS VARCHAR (4)"
            strSQL += "                                             ) AS DATETIME) = " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)
            strSQL += "                                      ) AS Historicorescisao"
            strSQL += "                            ON Historicorescisao.Cdmatricula = Fichafinanceira.Cdmatricula"
            strSQL += "                               AND Historicorescisao.Sqcontrato = Fichafinanceira.Sqcontrato"
            strSQL += "                          INNER JOIN (SELECT"
            strSQL += "                                        *"
            strSQL += "                                      FROM"
            strSQL += "                                        Historico_rescisao_comp"
            ' Restricts to complementary rescission rows with flag 0 and option other than 4,
            ' matched on the year and month of the record's competence.
            strSQL += "                                      WHERE  Fl_pagto_movimentacao_v3 = 0 " & _
                                                          "and IN_OPCAO_CALCULO <> 4 "
            strSQL += "                                      ) AS Historico_rescisao_comp"
            strSQL += "                            ON Historico_rescisao_comp.Cd_matricula = Fichafinanceira.Cdmatricula"
            strSQL += "                               AND Historico_rescisao_comp.Sq_contrato = Fichafinanceira.Sqcontrato"
            strSQL += "                               AND Historico_rescisao_comp.Nr_ano_competencia = Year (Fichafinanceira.Dtcompetencia)"
            strSQL += "                               AND Historico_rescisao_comp.Nr_mes_competencia = Month (Fichafinanceira.Dtcompetencia)"
            strSQL += "                        WHERE  Fichafinanceira.Sqhabilitacao > 0"
            ' Type-2 records from the competence onward are accepted, not only those of the
            ' competence month.
            strSQL += "                           AND Fichafinanceira.Dtcompetencia >= " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)
            strSQL += "                           AND Fichafinanceira.Tpcalculo = " & 2
            strSQL += "                 ) AS Fichafinanceiramatricula"
            ' Grouping on every selected column leaves one row per distinct combination.
            strSQL += "               GROUP BY"
            strSQL += "                FichafinanceiraMatricula.Cdmatricula,"
            strSQL += "                FichafinanceiraMatricula.Sqcontrato,"
            strSQL += "                FichafinanceiraMatricula.Tpcalculo,"
            strSQL += "                FichafinanceiraMatricula.Sqhabilitacao,"
            strSQL += "                FichafinanceiraMatricula.Dtcompetencia"
            strSQL += "   ) AS Matriculacalculocomplementar"
            strSQL += "     ON Matriculacalculocomplementar.Cdmatricula = Sefipmovimento.Cdmatricula"
            strSQL += "        AND Matriculacalculocomplementar.Sqcontrato = Sefipmovimento.Sqcontrato"
            strSQL += " "
            ' Skips a pairing already stored for the same matricula, contract, year, month and
            ' calc type, under any active (FL_SITUACAO 0) history of this company. This lets the
            ' routine be rerun without duplicating rows.
            strSQL += " WHERE  NOT EXISTS (SELECT"
            strSQL += "                      Sefipmovimento.Cdmatricula,"
            strSQL += "                      Sefipmovimento.Sqcontrato,"
            strSQL += "                      Sefip_historico_competencia_ficha_comp.Tp_calculo,"
            strSQL += "                      Sefip_historico_competencia_ficha_comp.Sq_habilitacao"
            strSQL += "                    FROM"
            strSQL += "                      " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefip_historico_competencia_ficha_comp AS Sefip_historico_competencia_ficha_comp"
            strSQL += "                    "
            strSQL += "                      INNER JOIN " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefipmovimento AS Sefipmovimento "
            strSQL += "                        ON Sefipmovimento.Pkid = Sefip_historico_competencia_ficha_comp.Fk_sefipmovimento"
            strSQL += "                      INNER JOIN (SELECT"
            strSQL += "                                    *"
            strSQL += "                                  FROM"
            strSQL += "                                    " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefip_historico_competencia WHERE FL_SITUACAO = " & 0
            strSQL += "                                  ) AS Sefip_historico_competencia"
            strSQL += "                        ON Sefip_historico_competencia.Pkid = Sefipmovimento.Fk_sefip_historico_competencia"
            strSQL += "                    "
            strSQL += "                      INNER JOIN (SELECT"
            strSQL += "                                    *"
            strSQL += "                                  FROM"
            strSQL += "                                    " & glfnmBancoEmpresaAgrupadora & ".dbo.Sefip_historico_competencia_empresa"
            strSQL += "                                  WHERE  Cd_empresa = " & glfcdEmpresa
            strSQL += "                                 ) AS Sefip_historico_competencia_empresa"
            strSQL += "                        ON Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid"
            strSQL += "                           AND Sefip_historico_competencia_empresa.Pkid = Sefipmovimento.Fk_sefip_historico_competencia_empresa"
            strSQL += "                    "
            strSQL += "                    WHERE  Sefipmovimento.Cdmatricula = Matriculacalculocomplementar.Cdmatricula"
            strSQL += "                       AND Sefipmovimento.Sqcontrato = Matriculacalculocomplementar.Sqcontrato"
            strSQL += "                       AND Sefip_historico_competencia.Nr_ano_competencia = Year (Matriculacalculocomplementar.Dtcompetencia)"
            strSQL += "                       AND Sefip_historico_competencia.Nr_mes_competencia = Month (Matriculacalculocomplementar.Dtcompetencia)"
            strSQL += "                       AND Sefip_historico_competencia_ficha_comp.Tp_calculo = Matriculacalculocomplementar.Tpcalculo"
            ' Habilitation comparison depends on calc type. Type 2 compares the company's
            ' complementary-payroll habilitation with the record's habilitation. Other types
            ' compare the stored SQ_HABILITACAO with 1.
            strSQL += "                       AND CASE WHEN Sefip_historico_competencia_ficha_comp.Tp_calculo = " & 2
            strSQL += "                           THEN Sefip_historico_competencia_empresa.SQ_HABILITACAO_FOLHA_COMPLEMENTAR "
            strSQL += "                           ELSE Sefip_historico_competencia_ficha_comp.SQ_HABILITACAO "
            strSQL += "                           END = "
            strSQL += "                           CASE WHEN Matriculacalculocomplementar.Tpcalculo = " & 2
            strSQL += "                           THEN Matriculacalculocomplementar.sqHabilitacao "
            strSQL += "                           ELSE 1 "
            strSQL += "                           END "
            strSQL += "                    ) "

            ' Runs the INSERT as a command with no rows returned to the caller.
            If Not supCreateRecordset(strSQL, 0, Nothing, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then

                funAtualizaMatriculasCalculoComplementar = True
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Result codes: 99 means no type-0 record exists for the competence, -1 means both tables were
    ''' rewritten, and 0 covers a failed query, a failed update or an exception.
    ''' </summary>
    Private Function funAtualizaSEFIPSituacoesRecolhimento() As Int16
        Dim strRegistro As String = ""
        Dim strCampo As String = ""

        Try
            funAtualizaSEFIPSituacoesRecolhimento = 0

            If Not supCreateRecordset("SELECT TOP 1 cdRegistro " & _
                                      "FROM " & glfnmBancoEmpresaAgrupadora & ".dbo.SEFIPMovimento " & _
                                      "WHERE FK_SEFIP_HISTORICO_COMPETENCIA = " & glffk_SEFIP_Historico_Competencia & _
                                      "  AND tpRegistro = 0 ", 0, Nothing, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then

                ' Without a type-0 record there is nothing to patch, so the function leaves with
                ' 99 before touching any table.
                If glbSnapShot.EOF Then
                    funAtualizaSEFIPSituacoesRecolhimento = 99
                    Exit Function
                Else
                    ' The fixed-width record is copied as text so its fields can be overwritten in
                    ' place at the Layout00 positions.
                    strRegistro = CStr(glbSnapShot("cdRegistro").Value)
                    glbSnapShot.Close()
                End If

                'Atualizar o Registro da Estrutura
                If (chkCompetencia13.Value <> 0) Then
                    strCampo = Space(1)
                Else
                    'Alterar para Base portaria MPS/MF 329 de 26/09/2005- conforme o oficio 289/2005 (SURGEST 346)
                    If CboInRecolhimentoFgts.ListIndex = -1 Then
                        strCampo = Space(1)
                    ElseIf CboInRecolhimentoFgts.ListIndex > 2 Then
                        strCampo = VB6Methods.Format6(CboInRecolhimentoFgts.ListIndex + 2, "0", 0, 0)
                    Else
                        strCampo = VB6Methods.Format6(CboInRecolhimentoFgts.ListIndex + 1, "0", 0, 0)
                    End If
                End If

                ' The Mid statement overwrites at most Tamanho characters starting at PosIni and
                ' never changes the record length, so the other fields keep their offsets.
                Mid(strRegistro, Layout00(17).PosIni, Layout00(17).Tamanho) = strCampo

                If (chkCompetencia13.Value <> 0) Then
                    strCampo = Space(8)
                Else
                    If CboInRecolhimentoFgts.ListIndex = -1 Then
                        strCampo = Space(8)
                    ElseIf VB6Methods.IsDate6(MskDtRecFGTS.Text) Then
                        strCampo = VB6Methods.Format6(MskDtRecFGTS.FormattedText, "ddmmyyyy", 0, 0)
                    Else
                        strCampo = Space(8)
                    End If
                End If

                Mid(strRegistro, Layout00(19).PosIni, Layout00(19).Tamanho) = strCampo

                'Previdencia Social...
                strCampo = VB6Methods.Format6(CboinRecolhimentoPrevSocial.ListIndex + 1, "0", 0, 0)
                Mid(strRegistro, Layout00(20).PosIni, Layout00(20).Tamanho) = strCampo

                If CboinRecolhimentoPrevSocial.ListIndex = -1 Then
                    strCampo = Space(8)
                Else
                    ' Se o layout for GPS e for CLT
                    If CboinRecolhimentoPrevSocial.ListIndex + 1 = 2 Then
                        strCampo = VB6Methods.Format6(MskDtRecPrevSocial.FormattedText, "ddmmyyyy", 0, 0)
                    Else
                        ' Se o layout nao for GPS
                        strCampo = Space(8)
                    End If
                End If

                Mid(strRegistro, Layout00(21).PosIni, Layout00(21).Tamanho) = strCampo

                ' The same patched record is written to SEFIPMovimento and then to SEFIPHistorico.
                ' The second update runs only if the first succeeded. supDuplicaAspas doubles
                ' embedded quotes because the value is enclosed in double quotes.
                If Not supCreateRecordset("UPDATE " & glfnmBancoEmpresaAgrupadora & ".dbo.SEFIPMovimento " & _
                                          "SET cdRegistro = """ & supDuplicaAspas(strRegistro) & """" & _
                                          " WHERE FK_SEFIP_HISTORICO_COMPETENCIA = " & glffk_SEFIP_Historico_Competencia & " AND tpRegistro = 0 ", 0, _
                                                                                                     Nothing, glbDataBaseODBC, 4, glbPlataforma) Then

                    If Not supCreateRecordset("UPDATE " & glfnmBancoEmpresaAgrupadora & ".dbo.SEFIPHistorico " & _
                                              "SET cdRegistro = """ & supDuplicaAspas(strRegistro) & """" & _
                                              " WHERE FK_SEFIP_HISTORICO_COMPETENCIA = " & glffk_SEFIP_Historico_Competencia & " AND tpRegistro = 0 ", 0, _
                                                                                                         Nothing, glbDataBaseODBC, 4, glbPlataforma) Then

                        funAtualizaSEFIPSituacoesRecolhimento = -1
                    End If
                End If
            End If
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function
    '------------------------------------------------------------------------------------
    'finalidade:Retorna reg 12 normal
    '------------------------------------------------------------------------------------
    Public Function funBuscaReg12Normal() As String
        ' Returns the stored type-12 record of the normal declaration for the competence: not 13th
        ' and retification number 0.
        Dim locsnSEFIPHistorico As DAORecordset

        ' Uses the shared glbSQL buffer, overwriting whatever it held. Coalesce turns a null
        ' record into a single space.
        glbSQL = "select coalesce(cdRegistro, ' ') as cdRegistro from sefip_historico_competencia"
        glbSQL += " inner join SEFIPMOVIMENTO on FK_SEFIP_HISTORICO_COMPETENCIA = sefip_historico_competencia.PKID"
        ' The mask is read as MM/YYYY: the last four characters give the year and the first two
        ' give the month.
        glbSQL += " where NR_ANO_COMPETENCIA=" & Right(Me.mskdtCompetencia.FormattedText, 4)
        glbSQL += " AND NR_MES_COMPETENCIA = " & Left(mskdtCompetencia.FormattedText, 2)
        glbSQL += " AND FL_COMPETENCIA_13 = 0"
        glbSQL += " AND NR_RETIFICADORA = 0"
        glbSQL += " and tpRegistro = 12"

        supConsultaSQL(glbSQL, dbOpenDynaset, glbDatabaseEmpresaODBC, locsnSEFIPHistorico)

        ' Reads the first row of the result only. If several histories match, the first one
        ' returned wins.
        funBuscaReg12Normal = locsnSEFIPHistorico.Fields("cdRegistro").Value

        locsnSEFIPHistorico.Close()

    End Function


    '=======================================================================================
    '------------------------------------------------------------------------------------
    '''''''''''Fim da Métodos Grupo 6 '''''''''''''''''
    '------------------------------------------------------------------------------------
    '=======================================================================================
    '-------------------------------------------------------------------------------------------
    ' Rotina responsavel por carregar o array de empresas com o codigo e nome da mesma na
    ' tabela empresa...
    '-------------------------------------------------------------------------------------------
    Private Function funCarregaEmpresasAgrupadas() As Boolean
        ' Fills locEmpresas with 3-digit codes and names. Index 1 always holds the current company
        ' (glbCdEmpresa), grouped companies follow from index 2 in code order, and index 0 is
        ' unused.
        Dim snAgrupEmpresa As DAORecordset

        ' Returns every company present in SEFIPEmpresaAgrupada plus the current company. DISTINCT
        ' avoids repeats caused by the comma join.
        If supCreateRecordset("SELECT DISTINCT RolEmpresas.cdEmpresa,RolEmpresas.naEmpresa " & _
                              "FROM RolEmpresas,SEFIPEmpresaAgrupada" & _
                              " WHERE RolEmpresas.cdEmpresa = SEFIPEmpresaAgrupada.cdEmpresa" & _
                              " OR RolEmpresas.cdEmpresa = " & glbCdEmpresa & _
                              " ORDER BY RolEmpresas.cdEmpresa", 0, glbDataBaseEmpresa, _
                               glbDatabaseEmpresaODBC, _
                               dbOpenDynaset, glbPlataforma, snAgrupEmpresa) Then
            ' On query failure the mouse pointer is restored and the function returns False,
            ' leaving the array untouched.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        'Carrega o ComboBox com o cod e o nome da empresa agrupada
        If Not snAgrupEmpresa.EOF Then
            ' Resets the array to indices 0 and 1 before filling. For example, with current
            ' company 5 and grouped companies 3 and 8, the result is (1)="005", (2)="003",
            ' (3)="008".
            ReDim locEmpresas(1)
            Do While Not snAgrupEmpresa.EOF
                locCdEmpresa = snAgrupEmpresa!cdEmpresa.Value
                If locCdEmpresa = glbCdEmpresa Then
                    ' Format "000" pads the code to three digits, so 5 becomes "005".
                    locEmpresas(1).campo1 = Format(snAgrupEmpresa!cdEmpresa.Value, "000")
                    locEmpresas(1).campo2 = CStr(snAgrupEmpresa!NaEmpresa.Value)
                    locEmpresas(1).campo3 = ""
                Else
                    ReDim Preserve locEmpresas(UBound(locEmpresas) + 1)
                    locEmpresas(UBound(locEmpresas)).campo1 = Format(snAgrupEmpresa!cdEmpresa.Value, "000")
                    locEmpresas(UBound(locEmpresas)).campo2 = CStr(snAgrupEmpresa!NaEmpresa.Value)
                    locEmpresas(UBound(locEmpresas)).campo3 = ""
                End If
                snAgrupEmpresa.MoveNext()
            Loop
            snAgrupEmpresa.Close()
        Else
            ' With no rows, only the current company's code is placed at index 1. ReDim Preserve
            ' keeps any earlier contents of that slot.
            ReDim Preserve locEmpresas(1)
            locEmpresas(1).campo1 = Format(glbCdEmpresa, "000")
        End If

        funCarregaEmpresasAgrupadas = True

    End Function
    '-----------------------------------------------------------
    'finalidade: excluir SEFIPHistoricoCompetencia e demais tabelas
    '-----------------------------------------------------------
    Private Function funExcluiSEFIPHistoricoCompetencia() As Boolean
        ' Finds the competence history matching the form, marks it deactivated with its dates
        ' cleared, and then deletes its dependent rows. Returns True only when the update and all
        ' three deletes succeed.
        Dim strWhere As String = ""
        Dim vpk_Sefip_historico_competencia As Object = Nothing

        funExcluiSEFIPHistoricoCompetencia = False

        Try
            Dim cdbSEFIPHistoricoCompetencia As New clsContainerDB
            cdbSEFIPHistoricoCompetencia.InicializarDB("sefip_historico_competencia", glfDataBaseEmpresaODBCPrinc, glbPlataforma)
            cdbSEFIPHistoricoCompetencia.Data.FieldByName("pkid").MemoryField = True
            cdbSEFIPHistoricoCompetencia.CamposChave = "pkid"

            With cdbSEFIPHistoricoCompetencia

                .Servico = enumContainerDBServico.contDBSelect
                ' The history is identified by year and month from the MM/YYYY mask, the 13th
                ' flag, the retification number and the layout.
                strWhere = "NR_ANO_COMPETENCIA=" & Right(Me.mskdtCompetencia.FormattedText, 4)
                strWhere += " AND NR_MES_COMPETENCIA = " & Left(mskdtCompetencia.FormattedText, 2)
                strWhere += " AND FL_COMPETENCIA_13 = " & CInt(chkCompetencia13.Value = 1)
                strWhere += " AND NR_RETIFICADORA = " & glfnrSEFIPRetificadora
                strWhere += " AND CD_LAYOUT = " & glfcdLayout

                .Selecionar(strWhere)

                ' The key is captured before the container switches to update mode, because the
                ' deletes below filter on it.
                vpk_Sefip_historico_competencia = .Data.FieldByName("PKID").AsInteger

                .Servico = enumContainerDBServico.contDBUpdate
                .Data.FieldByName("FL_SITUACAO").AsInteger = enumSEFIPStatus.enumMovimentoDesativado
                .Data.FieldByName("DT_ATUALIZACAO").Value = VB6VariantMethods.Null6
                .Data.FieldByName("DT_GERACAO").Value = VB6VariantMethods.Null6

                'deleta historico das matriculas complementares
                If .Executar Then
                    If Not supCreateRecordset("DELETE FROM Sefip_historico_competencia_ficha_comp" & _
                                              " FROM   Sefip_historico_competencia_ficha_comp" & _
                                              "        INNER JOIN (SELECT" & _
                                              "                      *" & _
                                              "                    FROM" & _
                                              "                      Sefipmovimento" & _
                                              "                    WHERE  Fk_sefip_historico_competencia = " & vpk_Sefip_historico_competencia & _
                                              ") AS Sefipmovimento" & _
                          "          ON Sefipmovimento.Pkid = Sefip_historico_competencia_ficha_comp.Fk_sefipmovimento ", 0, Nothing, glfDataBaseEmpresaODBCPrinc, dbOpenDynaset, glbPlataforma) Then

                        If Not supCreateRecordset("DELETE FROM SEFIPMOVIMENTO " & " WHERE FK_SEFIP_HISTORICO_COMPETENCIA = " & vpk_Sefip_historico_competencia, 0, Nothing, glfDataBaseEmpresaODBCPrinc, dbOpenDynaset, glbPlataforma) Then

                            If Not supCreateRecordset("DELETE FROM SEFIPHISTORICO " & " WHERE FK_SEFIP_HISTORICO_COMPETENCIA = " & vpk_Sefip_historico_competencia, 0, Nothing, glfDataBaseEmpresaODBCPrinc, dbOpenDynaset, glbPlataforma) Then

                                funExcluiSEFIPHistoricoCompetencia = True

                            Else
                                ' Se não conseguiu apagar a SefipHistorico, retornar False
                            End If

                        Else
                            ' Se não conseguiu apagar a SefipMovimento, retornar False
                        End If
                    Else
                        ' Se não conseguiu apagar a Sefip_historico_competencia_ficha_comp, retornar False
                    End If
                Else
                    ' codigo factivel caso ate 13/02/2015 nao tenha gerado sefip no historico de sefip (nao excluir)
                End If
            End With
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    '----------------------------------------------------------
    'finalidade:retorna se existe calculo competencia sem tratamento da retificadora
    '----------------------------------------------------------
    Private Function funExisteCalculoCompSemRetificacao(ByRef parMensagemErro As String) As Boolean
        ' Reads VERSOESSISTEMA for a fixed version number. When the query succeeds, it shows and
        ' removes a progress window, clears parMensagemErro and returns False.
        Dim snVersoesSistema As DAORecordset

        ' Uses unstructured handling: any runtime error jumps to TrataErro, shows the translated
        ' error and leaves the default False result.
        On Error GoTo TrataErro
        If Not supCreateRecordset("SELECT * FROM VERSOESSISTEMA " & _
                                  " WHERE nrVersao = " & 5140200 & _
                                  " ORDER BY dtVersao DESC, nrVersao DESC", _
                                   0, Nothing, glbDataBaseODBC, dbOpenDynaset, glbPlataforma, snVersoesSistema) Then
            If snVersoesSistema.EOF Then
            Else
                Format(snVersoesSistema!dtVersao.Value, "YYYY/MM/DD")
            End If
            snVersoesSistema.Close()

            ' The progress window created here is destroyed before leaving, so the two calls must
            ' stay paired.
            Call InstanciaProgressoCria("", 1, False, "Verificando", "Cálculos Complementares", "anteriores sem Retificações", " ", False)

            parMensagemErro = ""
            funExisteCalculoCompSemRetificacao = False

            Call InstanciaProgressoDestroi()
            ' Exit Function keeps the success path from falling through into the TrataErro
            ' message.
            Exit Function
        End If

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)

    End Function

End Class
