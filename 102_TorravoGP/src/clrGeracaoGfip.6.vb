' Records and looks up the SEFIP competency history used when generating the GFIP file: a header
' row keyed by year, month, 13th-salary flag, retification number and layout, plus a child row per
' company. Most methods build SQL from the competency mask text in MM/YYYY form and the
' chkCompetencia13 checkbox, together with the shared fields glfnrSEFIPRetificadora, glfcdLayout
' and glffk_SEFIP_Historico_Competencia. The per-company row and the previous-generation lookup
' filter on glffk_SEFIP_Historico_Competencia, so that field must already hold the header pkid.
' The remaining functions check whether a retification can be generated. Nearly every function
' catches its own exceptions, shows the translated error with icon code 16 and returns its default
' value.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrGeracaoGfip
    Inherits SUControlador
    
#Region "Declarações"
    ''' <summary>
    ''' Mask whose numeric value decides whether funCriaRetornafkCompetencia retries the header
    ''' write when the first lookup finds no pkid.
    ''' </summary>
    Public WithEvents MskCdRecolhimento As ISUMask
#End Region

    ''' <summary>
    ''' Has no As clause, so the result is an Object holding the header pkid, or 0 when no row is
    ''' found or an error occurs.
    ''' </summary>
    Private Function funCriaRetornafkCompetencia()
        Dim objContainerDBTemp As clsContainerDB
        Dim glbSelectTemp As String = ""
        ' Becomes True only for the single retry pass; on that pass the guard below forces the
        ' write before the row is selected again.
        Dim inTentarNovamente As Boolean = False
        Do
            ' Reset on every pass, so a retry that still finds nothing returns 0.
            funCriaRetornafkCompetencia = 0D
            Try
                objContainerDBTemp = New clsContainerDB
                objContainerDBTemp.InicializarDB("sefip_historico_competencia", glfDataBaseEmpresaODBCPrinc, glbPlataforma)
                'inclusão da pkid para imtabilizada para corrigir problema dos regsitros duplicados
                objContainerDBTemp.CamposChave = "NR_ANO_COMPETENCIA,NR_MES_COMPETENCIA,FL_COMPETENCIA_13,NR_RETIFICADORA,CD_LAYOUT"
                ' pkid is flagged as a memory field before the write; the real pkid is obtained
                ' afterwards by selecting on the five key fields.
                objContainerDBTemp.Data.FieldByName("pkid").MemoryField = True
                objContainerDBTemp.Servico = enumContainerDBServico.Alteracao
                ' FormattedText is read as MM/YYYY: for "03/2024", Right 4 gives year 2024 and
                ' Left 2 gives month 3.
                objContainerDBTemp.Data.FieldByName("NR_ANO_COMPETENCIA").AsInteger = CInt(Right(mskdtCompetencia.FormattedText, 4))
                objContainerDBTemp.Data.FieldByName("NR_MES_COMPETENCIA").AsInteger = CInt(Left(mskdtCompetencia.FormattedText, 2))
                ' A checked box (Value 1) is stored as -1, otherwise 0, matching the flag filters
                ' used elsewhere in this class.
                objContainerDBTemp.Data.FieldByName("FL_COMPETENCIA_13").AsInteger = If(chkCompetencia13.Value = 1, -1, 0)
                objContainerDBTemp.Data.FieldByName("NR_RETIFICADORA").AsInteger = glfnrSEFIPRetificadora
                objContainerDBTemp.Data.FieldByName("CD_LAYOUT").AsInteger = glfcdLayout
                objContainerDBTemp.Data.FieldByName("DT_GERACAO").AsDate = Today
                ' The value stored here is what funValidaOpcaoFiltrageAtualizacao later compares
                ' with "T".
                objContainerDBTemp.Data.FieldByName("FL_OPCAO_FILTRAGEM").AsString = dadosSelecaoFuncionario.inOpcaoFiltragem.Value
                ' The update date is cleared on every write; funValidaNovaRetificacao treats an
                ' empty DT_ATUALIZACAO as "not updated".
                objContainerDBTemp.Data.FieldByName("DT_ATUALIZACAO").Value = VB6VariantMethods.Null6
                objContainerDBTemp.Data.FieldByName("FL_SITUACAO").AsInteger = 0
                ' If the Seleciona button is visible and this is the first pass, Not(False Or
                ' False) is True, so OrElse skips Executar and the existing row is only selected.
                ' If the button is hidden, or on the retry pass, the row is written first, and the
                ' selection runs only when Executar returns True.
                If Not (Not sbbButtonBar.Buttons("Seleciona").Visible Or inTentarNovamente) OrElse objContainerDBTemp.Executar() Then
                    ' The filter repeats the same key values as text; for 03/2024 the month is
                    ' concatenated as "03", which still compares numerically.
                    glbSelectTemp = "NR_ANO_COMPETENCIA=" & Right(mskdtCompetencia.FormattedText, 4)
                    glbSelectTemp = glbSelectTemp & " AND NR_MES_COMPETENCIA = " & Left(mskdtCompetencia.FormattedText, 2)
                    glbSelectTemp = glbSelectTemp & " AND FL_COMPETENCIA_13 = " & If(chkCompetencia13.Value = 1, -1, 0)
                    glbSelectTemp = glbSelectTemp & " AND NR_RETIFICADORA = " & glfnrSEFIPRetificadora
                    glbSelectTemp = glbSelectTemp & " AND CD_LAYOUT = " & glfcdLayout

                    ' Clears the rows held in memory so the pkid read below comes only from this
                    ' selection.
                    objContainerDBTemp.Data.DeleteAll()
                    objContainerDBTemp.Servico = enumContainerDBServico.Selecao
                    objContainerDBTemp.Selecionar(glbSelectTemp)
                    ' A pkid of 0 here is treated as "no row found" by the retry test that
                    ' follows.
                    funCriaRetornafkCompetencia = objContainerDBTemp.Data.FieldByName("pkid").AsInteger
                    ' Retries once, only when the first pass found no pkid and the collection code
                    ' is one of the four listed values. Because the operator is And rather than
                    ' AndAlso, every comparison is evaluated. On the second pass a missing row
                    ' still returns 0, with no further retry.
                    If Not inTentarNovamente And funCriaRetornafkCompetencia = 0 And (Val(MskCdRecolhimento.Text) = 307 Or Val(MskCdRecolhimento.Text) = 317 Or Val(MskCdRecolhimento.Text) = 327 Or Val(MskCdRecolhimento.Text) = 337) Then
                        inTentarNovamente = True
                        'Na opção SIMPLES estava dando um erro aleatório ao gravar o registro
                        'Esta opção abaixo foi para tratar isto
                        Continue Do
                    End If
                End If
                objContainerDBTemp = Nothing
            Catch ex As Exception
                supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            End Try
            ' Ensures a single pass unless Continue Do restarted the loop. It is also reached
            ' after an exception is caught, so a failure never causes a retry.
            Exit Do
        Loop
    End Function

    ''' <summary>
    ''' Returns the pkid of the company child row under the current header, creating the row if
    ''' absent; the result is 0 if the write fails.
    ''' </summary>
    Private Function funRetornafkCompetenciaEmpresa(ByVal parcdEmpresa As Short)
        Dim objContainerDBTemp As clsContainerDB
        Dim sbSql As String = ""
        ' 0D is the value returned when Executar fails or an exception occurs.
        funRetornafkCompetenciaEmpresa = 0D
        Try
            'Retorna o código da habilitação calcula complementar
            'Utilizada pelos relatórios que erá exibido uma sequencia para cada empresa
            Dim shSQCalcComplementar As Short = funRetornaHabilitacaoUltFolhaComplementar()

            ' Keys the child row by the header pkid already stored in
            ' glffk_SEFIP_Historico_Competencia and by the company code.
            sbSql = "FK_SEFIP_HISTORICO_COMPETENCIA=" & glffk_SEFIP_Historico_Competencia
            sbSql = sbSql & " AND CD_EMPRESA = " & parcdEmpresa

            objContainerDBTemp = New clsContainerDB()
            objContainerDBTemp.InicializarDB("sefip_historico_competencia_empresa", glfDataBaseEmpresaODBCPrinc, glbPlataforma)
            objContainerDBTemp.CamposChave = "FK_SEFIP_HISTORICO_COMPETENCIA,CD_EMPRESA"
            objContainerDBTemp.Data.FieldByName("pkid").MemoryField = True
            objContainerDBTemp.Data.DeleteAll()
            objContainerDBTemp.Servico = enumContainerDBServico.Selecao
            objContainerDBTemp.Selecionar(sbSql)

            ' No existing row means an insert with both key fields set; otherwise the loaded row
            ' is changed in place.
            If objContainerDBTemp.Data.Count = 0 Then
                objContainerDBTemp.Servico = enumContainerDBServico.Inclusao
                objContainerDBTemp.Data.DeleteAll()
                objContainerDBTemp.Data.Insert()
                objContainerDBTemp.Data.FieldByName("FK_SEFIP_HISTORICO_COMPETENCIA").AsInteger = glffk_SEFIP_Historico_Competencia
                objContainerDBTemp.Data.FieldByName("CD_EMPRESA").AsInteger = parcdEmpresa
            Else
                objContainerDBTemp.Servico = enumContainerDBServico.Alteracao
            End If

            ' Company 0 always stores 0; any other company gets the latest complementary
            ' qualification found, which is itself 0 when none exists.
            objContainerDBTemp.Data.FieldByName("SQ_HABILITACAO_FOLHA_COMPLEMENTAR").AsInteger = If(parcdEmpresa = 0, 0, shSQCalcComplementar)

            ' Selects again after the write because pkid is memory-only and the new row's key must
            ' be read back from the table.
            If objContainerDBTemp.Executar() Then
                sbSql = "FK_SEFIP_HISTORICO_COMPETENCIA=" & glffk_SEFIP_Historico_Competencia
                sbSql = sbSql & " AND CD_EMPRESA = " & parcdEmpresa
                objContainerDBTemp.Data.DeleteAll()
                objContainerDBTemp.Servico = enumContainerDBServico.Selecao
                objContainerDBTemp.Selecionar(sbSql)
                funRetornafkCompetenciaEmpresa = objContainerDBTemp.Data.FieldByName("pkid").Value
            End If

            objContainerDBTemp = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Returns the pkid of the most recent earlier generation, or 0 if none exists. Only active
    ''' header rows (fl_situacao 0) with the same 13th flag are considered, and the current header
    ''' is excluded.
    ''' </summary>
    Private Function funRetornapkGeracaoAnterior()
        Dim glbSelectTemp$ = ""
        Dim objRecordsetTemp As New clsContainer
        Try
            funRetornapkGeracaoAnterior = 0D
            'FILHA TBCOMPETENCIAANTERIOR
            '   RETORNA A CHAVE MAIOR QUE REPRESENTA A COMPETENCIA ANTERIOR 
            '   PASSADA COMO PARAMETRO ATUALMENTE NA SELECAO CORRENTE CORRENTE
            glbSelectTemp = "SELECT TOP 1"
            glbSelectTemp = glbSelectTemp & "   Tbcompetenciaanterior.Pkid"
            glbSelectTemp = glbSelectTemp & " FROM"
            glbSelectTemp = glbSelectTemp & "   (SELECT"
            glbSelectTemp = glbSelectTemp & "      Pkid,"
            glbSelectTemp = glbSelectTemp & "      Nr_retificadora,"
            ' Rebuilds a first-of-month date from the month and year columns so competencies can
            ' be compared and ordered as dates.
            glbSelectTemp = glbSelectTemp & "      Cast (Cast (Sefip_historico_competencia.Nr_mes_competencia AS VARCHAR (2)) + '/01/' + Cast (Sefip_historico_competencia.Nr_ano_competencia AS VARCHAR (4)) AS DATETIME) AS Dtcompetencia"
            glbSelectTemp = glbSelectTemp & "    FROM"
            glbSelectTemp = glbSelectTemp & "      Sefip_historico_competencia WHERE fl_situacao = " & 0
            glbSelectTemp = glbSelectTemp & "        AND FL_COMPETENCIA_13 = " & If(chkCompetencia13.Value = 1, "-1", "0")
            glbSelectTemp = glbSelectTemp & "   ) Tbcompetenciaanterior"
            'Correção erro - Campos com hora
            glbSelectTemp = glbSelectTemp & " WHERE  Dtcompetencia <= " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)
            ' Excludes the header of the generation in progress, so a same-month row can still be
            ' returned as the previous one.
            glbSelectTemp &= "    AND Pkid <> " & glffk_SEFIP_Historico_Competencia
            ' The retification limit applies only when generating a retification. For example,
            ' with current 03/2024 retification 1 and rows 02/2024 r0, 03/2024 r0 and 03/2024 r2,
            ' the r2 row is dropped and 03/2024 r0 is returned.
            If glfnrSEFIPRetificadora > 0 Then
                glbSelectTemp = glbSelectTemp & " AND nr_Retificadora < = " & glfnrSEFIPRetificadora
            End If
            ' Newest competency first, then the highest retification within it; TOP 1 keeps that
            ' row.
            glbSelectTemp = glbSelectTemp & " ORDER  BY"
            glbSelectTemp = glbSelectTemp & "   Dtcompetencia DESC,"
            glbSelectTemp = glbSelectTemp & "   Nr_retificadora DESC "
            CarregaSQL_GPEmpresa(glbSelectTemp, objRecordsetTemp)
            If Not (objRecordsetTemp.EOF) Then
                funRetornapkGeracaoAnterior = objRecordsetTemp.FieldByName("pkid").Value
            End If
            objRecordsetTemp = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    'SM 42343
    Private Function funRetornaHabilitacaoUltFolhaComplementar() As Short
        Dim objRecordsetTemp As New clsContainer
        funRetornaHabilitacaoUltFolhaComplementar = 0
        ' Picks the highest Sqhabilitacao of a type-10 qualification with Insituacaoencargoscomp =
        ' 1 that has a ficha at the current competency. Qualifications already linked to a history
        ' row of the same year and month with a lower retification number are skipped. With
        ' retification 0 the "< 0" test never matches, so nothing is skipped. With retification 2,
        ' a qualification recorded under retification 1 is skipped and the next highest is
        ' returned.
        Try
            'Seleciona Existência de Competência de cálculo complementar
            CarregaSQL_GPEmpresa(
                  "SELECT TOP 1 hc.*" &
                  "   FROM   Habilitacaocalculo hc, Fichafinanceira" &
                  "   WHERE  Insituacaoencargoscomp = " & 1 &
                  "    AND hc.Tpcalculo = " & 10 &
                  "           AND hc.Dtcompetencia = Fichafinanceira.Dtcompetencia" &
                  "           AND hc.Tpcalculo = Fichafinanceira.Tpcalculo" &
                  "         and not exists (" &
                  "               Select * from Sefip_historico_competencia_ficha_comp SHCFC" &
                  "               inner join Sefipmovimento SM on (SHCFC.FK_SEFIPMOVIMENTO = sm.PKID)" &
                  "               inner join SEFIP_HISTORICO_COMPETENCIA SHC on (shc.PKID = sm.FK_SEFIP_HISTORICO_COMPETENCIA)" &
                  "                  Where NR_ANO_COMPETENCIA = year(fichafinanceira.dtcompetencia)" &
                  "                  and nr_mes_competencia =  month(fichafinanceira.dtcompetencia)" &
                  "               AND hc.tpCalculo = SHCFC.TP_CALCULO" &
                  "                  AND HC.sqHabilitacao = SHCFC.SQ_HABILITACAO" &
                  "                  and nr_retificadora < " & Val(glfnrSEFIPRetificadora) &
                  "   )" &
                  "   and Fichafinanceira.Dtcompetencia = " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText) &
                  "   ORDER  BY hc.Sqhabilitacao DESC",
                  objRecordsetTemp)
            If objRecordsetTemp.Count > 0 Then
                ' Narrowed to Short by the declared return type; the result stays 0 when no row
                ' qualifies or an error occurs.
                funRetornaHabilitacaoUltFolhaComplementar = objRecordsetTemp.FieldByName("Sqhabilitacao").AsInteger
            End If

            objRecordsetTemp = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    'FUNÇÃO PARA RETORNAR O SELECT COM A SQL DA VERIFICAÇÃO SE EXISTE BASE DE CÁLCULO DE GPS SOBRE RESCISÃO
    'Sempre que houver verbas com bases de 07 e 09 não será considerada a fichafinanceiraoriginal (Dirf Modelo Antigo)
    'Deverá ser considerada qualquer empresa. Considerar também as bases de todos os cálculos rescisórios e décimo SM 23226
    Private Function funRetornaSQLVerificacaoVerbasBaseRetif() As String
        funRetornaSQLVerificacaoVerbasBaseRetif = ""

        Try

            ' Returns only a CASE expression, not a full query, so the caller's query must expose
            ' the alias Selecaofuncionarios with Cdmatricula and Sqcontrato. The expression yields
            ' -1 when the employee has any of the listed verbas in the type-10 calculation with
            ' qualification glfsqHabilitacaoCalcComplementar at the current competency. It also
            ' yields -1 when such verbas appear on fichas at or after the competency for a
            ' contract whose rescission falls in that month and that has a matching
            ' Historico_rescisao_comp row. Otherwise it yields 0. On an exception an empty string
            ' is returned.
            funRetornaSQLVerificacaoVerbasBaseRetif = funRetornaSQLVerificacaoVerbasBaseRetif &
            "   CASE" &
            "     WHEN EXISTS (SELECT TOP 1" &
            "                    Fichafinanceirabasesretif.Cdverba" &
            "                  FROM" &
            "                    Fichafinanceira AS Fichafinanceirabasesretif" &
            "                  WHERE  Fichafinanceirabasesretif.Cdmatricula = Selecaofuncionarios.Cdmatricula" &
            "                     AND Fichafinanceirabasesretif.Sqcontrato = Selecaofuncionarios.Sqcontrato" &
            "                     AND Fichafinanceirabasesretif.Dtcompetencia = " & funSQLAjustaData("01/" + mskdtCompetencia.FormattedText) &
            "                     AND Fichafinanceirabasesretif.Tpcalculo = 10" &
            "                     AND Fichafinanceirabasesretif.Sqhabilitacao = " & glfsqHabilitacaoCalcComplementar &
            "                     AND Fichafinanceirabasesretif.Cdverba IN (3123, 3180, 3124, 3181, 3236)" &
            "                  UNION" &
            "                  SELECT TOP 1" &
            "                    Fichafinanceirabasesretif.Cdverba" &
            "                  FROM" &
            "                    Fichafinanceira AS Fichafinanceirabasesretif" &
            "                    INNER JOIN (SELECT" &
            "                                  Historicorescisaotemp.Cdmatricula," &
            "                                  Historicorescisaotemp.Sqcontrato," &
            "                                  Historicorescisaotemp.Dtrescisao" &
            "                                FROM" &
            "                                  Historicorescisao AS Historicorescisaotemp" &
            "                                WHERE  Cast (Cast (Month (Historicorescisaotemp.Dtrescisao) AS VARCHAR (2)) + " &
            "                                             '/01/' + " &
            "                                             Cast (Year (Historicorescisaotemp.Dtrescisao) AS VARCHAR (4)) AS DATETIME) = " & funSQLAjustaData("01/" + mskdtCompetencia.FormattedText) &
            "                               ) AS Historicorescisao " &
            "                      ON Historicorescisao.Cdmatricula = Fichafinanceirabasesretif.Cdmatricula" &
            "                         AND Historicorescisao.Sqcontrato = Fichafinanceirabasesretif.Sqcontrato" &
            "                    INNER JOIN (SELECT" &
            "                                  *" &
            "                                FROM" &
            "                                  Historico_rescisao_comp" &
            "                                WHERE  Fl_pagto_movimentacao_v3 = 0" &
            "                                   AND In_opcao_calculo <> 4" &
            "                                ) AS Historico_rescisao_comp" &
            "                      ON Historico_rescisao_comp.Cd_matricula = Fichafinanceirabasesretif.Cdmatricula" &
            "                         AND Historico_rescisao_comp.Sq_contrato = Fichafinanceirabasesretif.Sqcontrato" &
            "                         AND Historico_rescisao_comp.Nr_ano_competencia = Year (Fichafinanceirabasesretif.Dtcompetencia)" &
            "                         AND Historico_rescisao_comp.Nr_mes_competencia = Month (Fichafinanceirabasesretif.Dtcompetencia)" &
            "                  WHERE  Fichafinanceirabasesretif.Cdmatricula = Selecaofuncionarios.Cdmatricula" &
            "                     AND Fichafinanceirabasesretif.Sqcontrato = Selecaofuncionarios.Sqcontrato" &
            "                     AND Fichafinanceirabasesretif.Dtcompetencia >= " & funSQLAjustaData("01/" + mskdtCompetencia.FormattedText) &
            "                     AND Fichafinanceirabasesretif.Cdverba IN (3123, 3180, 3124, 3181, 3236))" &
            "       THEN -1" &
            "     ELSE 0" &
            "   END   "

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    'FUNÇÃO PARA RETORNAR A data da última competência de cálculo rescisório

    Private Function funRetornaUltCompetenciaRescisaoComp(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As Date
        ' Returns the latest competency, from the current one onward, of type 1 or 2 fichas with a
        ' qualification for one contract. On an exception the Date default is returned.
        Dim glbSelectTemp As String = ""
        Dim objRecordsetTemp As New clsContainer
        Try
            glbSelectTemp = "SELECT"
            glbSelectTemp = glbSelectTemp & "   Max (Dtcompetencia) AS Dtcompetencia"
            glbSelectTemp = glbSelectTemp & " FROM"
            glbSelectTemp = glbSelectTemp & "   (SELECT"
            glbSelectTemp = glbSelectTemp & "      Fichafinanceira.*"
            glbSelectTemp = glbSelectTemp & "    FROM"
            glbSelectTemp = glbSelectTemp & "      Fichafinanceira"
            ' The left join matches on registration and contract only, so any rescission row for
            ' the contract removes every type-1 ficha through the IS NULL test below.
            glbSelectTemp = glbSelectTemp & "      LEFT JOIN Historico_rescisao_comp"
            glbSelectTemp = glbSelectTemp & "        ON Historico_rescisao_comp.Cd_matricula = Fichafinanceira.Cdmatricula"
            glbSelectTemp = glbSelectTemp & "           AND Historico_rescisao_comp.Sq_contrato = Fichafinanceira.Sqcontrato"
            glbSelectTemp = glbSelectTemp & "    WHERE  Fichafinanceira.Cdmatricula = " & parCdMatricula
            glbSelectTemp = glbSelectTemp & "       AND Fichafinanceira.Sqcontrato = " & parSqContrato
            glbSelectTemp = glbSelectTemp & "       AND Fichafinanceira.Tpcalculo IN (" & CStr(1) & ", " & CStr(2) & ") "
            glbSelectTemp = glbSelectTemp & "       AND Fichafinanceira.Sqhabilitacao > 0"
            glbSelectTemp = glbSelectTemp & "       AND Fichafinanceira.Dtcompetencia >= " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)
            glbSelectTemp = glbSelectTemp & "       AND ((Fichafinanceira.Tpcalculo = " & CStr(1) & " AND Historico_rescisao_comp.In_opcao_calculo IS NULL)"
            ' A NULL In_opcao_calculo does not satisfy "<> 4", so type-2 fichas count only when a
            ' joined rescission row exists.
            glbSelectTemp = glbSelectTemp & "             OR (Fichafinanceira.Tpcalculo = " & CStr(2) & " AND Historico_rescisao_comp.In_opcao_calculo <> 4)"
            glbSelectTemp = glbSelectTemp & "            )"
            glbSelectTemp = glbSelectTemp & "    ) AS Fichafinanceirarescisaocomp "
            CarregaSQL_GPEmpresa(glbSelectTemp, objRecordsetTemp)
            funRetornaUltCompetenciaRescisaoComp = objRecordsetTemp.FieldByName("dtCompetencia").AsDate
            objRecordsetTemp = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Returns True only when the typed retification number directly follows the latest stored one
    ''' for this competency. parMensagemErro is written only on failure, or when the normal SEFIP
    ''' lacks an update date; otherwise it keeps whatever the caller passed.
    ''' </summary>
    Private Function funValidaNovaRetificacao(ByRef parMensagemErro As String) As Boolean
        Dim glbSelectTemp As String = ""
        funValidaNovaRetificacao = False
        Try
            glbSelectTemp = "SELECT TOP 1"
            glbSelectTemp = glbSelectTemp & "   *"
            glbSelectTemp = glbSelectTemp & " FROM"
            glbSelectTemp = glbSelectTemp & "   (SELECT * FROM Sefip_historico_competencia WHERE FL_SITUACAO = " & 0 & ") AS SEFIP_HISTORICO_COMPETENCIA "
            glbSelectTemp = glbSelectTemp & " WHERE 1=1 "
            ' The date filter depends on whether a retification number was typed: 0 compares
            ' against earlier competencies, and any other value compares against the same month
            ' with lower retification numbers.
            If Val(mskNrRetificadora.Text) = 0 Then
                'Correção - Campos com data e hora
                glbSelectTemp = glbSelectTemp & " AND  Cast(Cast(Nr_mes_competencia AS VARCHAR(4)) + '/01/' + Cast(Nr_ano_competencia AS VARCHAR(4)) AS DATETIME) < " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)
            Else
                'Correção - Campos com data e hora
                glbSelectTemp = glbSelectTemp & " AND  Cast(Cast(Nr_mes_competencia AS VARCHAR(4)) + '/01/' + Cast(Nr_ano_competencia AS VARCHAR(4)) AS DATETIME) = " & funSQLAjustaData("01/" & mskdtCompetencia.FormattedText)
                glbSelectTemp = glbSelectTemp & " AND NR_RETIFICADORA < " & Val(mskNrRetificadora.Text)
            End If
            glbSelectTemp = glbSelectTemp & " ORDER  BY"
            glbSelectTemp = glbSelectTemp & "   Nr_ano_competencia DESC,"
            glbSelectTemp = glbSelectTemp & "   Nr_mes_competencia DESC,"
            glbSelectTemp = glbSelectTemp & "   Nr_retificadora DESC,"
            ' FL_COMPETENCIA_13 is not filtered in SQL; only the top row is checked against the
            ' checkbox afterwards. DESC places 0 before -1, so a regular row outranks a 13th row
            ' with the same retification number.
            glbSelectTemp = glbSelectTemp & "   Fl_competencia_13 DESC "
            Dim objRecordsetTemp As New clsContainer
            CarregaSQL_GPEmpresa(glbSelectTemp, objRecordsetTemp)
            If Not (objRecordsetTemp.EOF) Then
                If objRecordsetTemp.FieldByName("NR_ANO_COMPETENCIA").AsInteger = CDbl(Right(mskdtCompetencia.FormattedText, 4)) And
                   objRecordsetTemp.FieldByName("NR_MES_COMPETENCIA").AsInteger = CDbl(Left(mskdtCompetencia.FormattedText, 2)) And
                   objRecordsetTemp.FieldByName("FL_COMPETENCIA_13").AsInteger = If(chkCompetencia13.Value = 1, -1, 0) Then
                    ' If the latest stored retification is 1, only 2 is accepted; any other value
                    ' gives the "should be 2" message.
                    If objRecordsetTemp.FieldByName("NR_RETIFICADORA").AsInteger + 1 = Val(mskNrRetificadora.Text) Then
                        ' An empty update date sets a message but still returns True, so callers
                        ' must check the message as well as the result.
                        If VB6VariantMethods.IsEmpty6(objRecordsetTemp.FieldByName("DT_ATUALIZACAO").Value) Then
                            parMensagemErro = "A SEFIP Normal não foi atualizada."
                        End If
                        funValidaNovaRetificacao = True
                    Else
                        parMensagemErro = "Número da próxima SEFIP Retificadora não confere. Deveria ser " & objRecordsetTemp.FieldByName("NR_RETIFICADORA").AsInteger + 1
                    End If
                Else
                    parMensagemErro = "Não existe SEFIP Normal da competência informada."
                End If
            Else
                parMensagemErro = "Não existe SEFIP Normal da competência informada."
            End If

            objRecordsetTemp = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' The parameter is untyped and concatenated into the SQL as it is. Returns True only when that
    ''' header's stored filtering option is exactly "T".
    ''' </summary>
    Private Function funValidaOpcaoFiltrageAtualizacao(ByVal parfk_sefiphistoricocompetencia) As Boolean
        Dim objRecordsetTemp As New clsContainer
        funValidaOpcaoFiltrageAtualizacao = False
        Try
            CarregaSQL_GPEmpresa("SELECT TOP 1 FL_OPCAO_FILTRAGEM from SEFIP_HISTORICO_COMPETENCIA WHERE PKID=" & parfk_sefiphistoricocompetencia, objRecordsetTemp)
            funValidaOpcaoFiltrageAtualizacao = (objRecordsetTemp.FieldByName("FL_OPCAO_FILTRAGEM").AsString = "T")
            objRecordsetTemp = Nothing
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Uses the shared glbSQL and SnpResponsavel and has no Try block, so errors from the recordset
    ''' call propagate to the caller.
    ''' </summary>
    Private Function funValidaResponsavel() As Boolean
        funValidaResponsavel = False
        glbSQL = "SELECT TOP 1 * FROM Responsavel WHERE CdProcesso = " & 2
        ' The block runs when supCreateRecordset returns True, because Not True equals 0; any
        ' other result leaves the function returning False without a message.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpForwardOnly, glbPlataforma, SnpResponsavel)) = 0 Then
            ' The recordset is closed only when it is empty; when a responsible person is found it
            ' stays open.
            If (SnpResponsavel.EOF) Then
                SnpResponsavel.Close()
                supSMsgBox("Pessoa contato pela GFIP não cadastrado no Responsavel da GFIP.", 48)
            Else
                funValidaResponsavel = True
            End If
        End If
    End Function

    Private Function funVerificaRegistrosGeracaoRetificadora() As Boolean
        ' Builds the date by prefixing "01/" to the mask, so 03/2024 becomes 01/03/2024. It passes
        ' the checkbox value as 1 or 0 rather than the -1 or 0 used in the other queries here. Any
        ' entry in the returned collection yields True.
        funVerificaRegistrosGeracaoRetificadora = funMatriculasCompSemRetificacao("=", VB6Methods.CDate6(("01/" & mskdtCompetencia.FormattedText)), CShort(chkCompetencia13.Value)).Count > 0
    End Function

End Class
