' Builds one fixed-position text record per active employee and writes it to an output file.
' GravaAtivos is the entry point. It loads the holder's person row, then runs a chain of lookups:
' employer registration, company name, cargo type, retirement criterion, marital status, latest
' leave, pay values, service time, spouse, dependents and permanence bonus. Each lookup fills a
' padded field that is given a default first. Several helpers run single-row queries and read the
' shared glbSnapShot, while pay and dependent figures come from one lazily created clsCalbefenUtil
' instance. Class fields carry the competence date and dependent data between GravaAtivos and the
' helper routines.
Imports SULibrary
Imports VBLibrary

Friend Class clsAtivos
   Private locData
   ''' <summary>
   ''' Backing field for the locCalbefenUtil property; code should go through the property so the
   ''' instance exists before it is used.
   ''' </summary>
   Private locCalbefenUtil_lazy                                                         As clsCalbefenUtil
   Private locTpCalculo                                                              As Short
   ''' <summary>
   ''' Set from pDtCompetencia on each GravaAtivos call and then passed to every clsCalbefenUtil
   ''' query that is filtered by competence.
   ''' </summary>
   Private locDtCompetencia                                                          As String = ""
   ''' <summary>
   ''' Holds the last assembled record. GravaAtivos clears it as soon as the holder query succeeds,
   ''' so a record that fails midway leaves it empty, not stale.
   ''' </summary>
   Private locRegistro                                                               As String = ""
   Private locDtNascimentoConjuge                                                    As String = ""
   ''' <summary>
   ''' Filled only by LeDependente, with "0" meaning that no dependent qualified.
   ''' </summary>
   Private locDtNascimentoCaculaInvalido                                             As String = ""
   Private locDtNascimentoCacula                                                     As String = ""
   ''' <summary>
   ''' Written both by GravaAtivos, as a two-digit count, and by LeDependente, so whichever runs
   ''' last decides the value.
   ''' </summary>
   Private locNumeroDependentes                                                      As String = ""
   ''' <summary>
   ''' Recordset used by TempoServico to walk the service-history rows.
   ''' </summary>
   Private snpWk                                                                     As DAORecordset

   ''' <summary>
   ''' Creates clsCalbefenUtil on first read and reuses the same instance for every later call. The
   ''' setter replaces it.
   ''' </summary>
   Private Property locCalbefenUtil() As clsCalbefenUtil
      Get
         ' The instance is created on first access only, so all utility calls made during one
         ' GravaAtivos run share the same object.
         If locCalbefenUtil_lazy Is Nothing Then
            locCalbefenUtil_lazy = New clsCalbefenUtil()
         End If
         Return locCalbefenUtil_lazy
      End Get
      Set(ByVal value As clsCalbefenUtil)
         locCalbefenUtil_lazy = value
      End Set
   End Property
   '-------------------------------------------------------------------------------------------------------
   ' Nome.........: BuscaVinculo
   ' Parametros...: PVinculo
   ' Descrição....: corrigir o vinculo empregaticio para o calbefen
   '-------------------------------------------------------------------------------------------------------
   Private Function BuscaVinculo(ByVal PVinculo) As String
      Dim rsVinculo As DAORecordset
      Dim locVinculo As String = ""

      ' The query is called without a recordset argument and the row is then read from the global
      ' glbSnapShot. Any other such query run before the read would replace that row.
      If supCreateRecordset("Select cdVinculoEmpregaticioPara from AtSaseVinculoEmpregaticio where cdVinculoEmpregaticio = " & PVinculo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma) = True Then
         If Not glbSnapShot.EOF Then locVinculo = glbSnapShot("cdVinculoEmpregaticioPara").Value
         glbSnapShot.Close()
      End If

      ' Returns "" when the query fails or finds no mapping. The caller wraps the result in Val,
      ' so that case becomes 0 in the record.
      BuscaVinculo = locVinculo

   End Function

   '-------------------------------------------------------------------------------------------------------
   ' Nome.........: GravaAtivos
   ' Parametros...: LocTotalAtivo
   '                snpFuncionario
   '                CboTipoArquivo
   '                locValor
   ' Descrição....: Grava os dados referentes ao ativo (CAR)
   '-------------------------------------------------------------------------------------------------------
   Public Function GravaAtivos(ByRef LocTotalAtivo As Short, snpFuncionario As DAORecordset,
                               CboTipoArquivo As Short, locValor As Decimal,
                               pTpCalculo As Short, pDtCompetencia As String, mskdtCompetencia As String) As String

      Dim rsEmpresa As DAORecordset
      Dim rsEmpFunc As DAORecordset

      Dim locComposicaoMassa1                  As String = ""
      Dim locComposicaoMassa2                  As String = ""
      Dim locCEI                               As String = ""
      Dim locNomeEmpresaBBrev                  As String = ""
      Dim locTipoEntidadeEmpregadora           As String = ""
      Dim locIdentificacaoEntidadeEmpregadora  As String = ""
      Dim locTipoPlano                         As String = ""
      Dim locVinculoEmpregaticio               As String = ""
      Dim locCriterioAposentadoria             As String = ""
      Dim locMatMasc                           As String = ""
      Dim locCPF                               As String = ""
      Dim locPIS                               As String = ""
      Dim locTipoTrabalhador                   As String = ""
      Dim locSexo                              As String = ""
      Dim locEstadoCivil                       As String = ""
      Dim locDataNascimento                    As String = ""
      Dim locStAfastamento                     As String = ""
      Dim locVinculoEmpregaticioCalbefen          As String = ""
      Dim locDtInicioExercicioCargo            As String = ""
      Dim locDtPosseCargo                      As String = ""
      Dim locNomeCargo                          As String = ""
      Dim locDtDesignacao                      As String = ""
      Dim locNomeDesignado                     As String = ""
      Dim locBaseCalculoMensal                 As String = ""
      Dim locBeneficioMensal                   As String = ""
      Dim locPercentAumento                    As String = ""
      Dim locValorMensalContribuicao           As String = ""
      Dim locValorTotalFGTS                    As String = ""
      Dim locTempoServicoPublico               As String = ""
      Dim locDeficienciaConjuge                As String = ""
      Dim locDataNascimentoConjuge             As String = ""
      Dim locDeficienciaMaiorNovo              As String = ""
      Dim locDataNascimentoMaiorNovo           As String = ""
      Dim locCondicaoDependenteMaiorNovo       As String = ""
      Dim locDeficienciaMaiorNovoDeficiente    As String = ""
      Dim locDataNascimentoMaiorNovoDeficiente As String = ""
      Dim locElegibilidadeAposentadoria        As String = ""
      Dim locDataElegibilidadeAposentadoria    As String = ""
      Dim rsCargo                              As DAORecordset

      ' Kept in class fields so that the helper routines called below can see the calculation type
      ' and competence.
      locTpCalculo = pTpCalculo
      locDtCompetencia = pDtCompetencia

      ' Joins Pessoa to Funcionario for the holder contract
      ' (cdMatriculaTitular/sqContratoTitular). The row itself is not read below; its success only
      ' gates the rest of the work.
      glbSQL = "SELECT nrCpf,nmFuncionario, cdMatricula, sqContrato, TpSexo, DtNascimento, dtAdmissao, nrPis FROM Pessoa, Funcionario"
      glbSQL = glbSQL & " WHERE (Pessoa.cdPessoa = Funcionario.cdPessoa)"
      glbSQL = glbSQL & " AND Funcionario.cdMatricula = " & snpFuncionario("cdMatriculaTitular").Value
      glbSQL = glbSQL & " AND Funcionario.sqContrato = " & snpFuncionario("sqContratoTitular").Value

      ' When this query fails, nothing is counted or written and the function returns without a
      ' value.
      If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, snpWork) = True Then
         locRegistro = ""
         ' The counter rises once the holder query succeeds, even if a later lookup fails and no
         ' line is written, so it can exceed the number of records actually printed.
         LocTotalAtivo = LocTotalAtivo + 1

         ' --------------------------------------------
         ' Variáveis de Localização
         locComposicaoMassa1 = locCalbefenUtil.BuscarComposicaoMassa1
         ' Massa 1 takes no input, while massa 2 depends on the employee's massa2 column.
         locComposicaoMassa2 = locCalbefenUtil.BuscarComposicaoMassa2(snpFuncionario("massa2").Value)

         ' ---------------------------
         ' CEI - NÚMERO DE INSCRIÇÃO DO EMPREGADOR
         ' ---------------------------
         locCEI = String6(14, "0")

         ' Starts from 14 zeros and is replaced by the registration number only when the eSocial
         ' view returns a row.
         glbSQL = "SELECT nrInscricao From GPview_eSocial_EmpresaFuncionario WHERE cdMatricula = " & snpFuncionario("cdMatricula").Value
         glbSQL = glbSQL & " AND cdEmpresa = " & glbCdEmpresa

         If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, snpForwardOnly, glbPlataforma, rsEmpFunc) Then
            ' Format6 with a 14-zero mask pads shorter numbers with leading zeros so the field
            ' keeps its fixed width.
            locCEI = Format6(rsEmpFunc("nrInscricao").Value, "00000000000000")
            rsEmpFunc.Close()
         End If

         ' ---------------------------
         ' NOME DA EMPRESA EM BREVE
         ' ---------------------------
         locNomeEmpresaBBrev = String6(20, " ")

         ' The name is cut to 20 characters in SQL and then formatted to a 20-space mask, so the
         ' field always takes 20 positions.
         glbSQL = "SELECT substring(NmEmpresa, 1, 20) as nmEmpresa From GPview_eSocial_Empresa WHERE cdEmpresa = " & glbCdEmpresa
         If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDataBaseODBC, snpForwardOnly, glbPlataforma, rsEmpresa) Then
            locNomeEmpresaBBrev = Format6(rsEmpresa("nmEmpresa").Value, String6(20, " "))
            rsEmpresa.Close()
         End If

         ' Both entity fields are fixed at "1". The plan type is "5" unless the contract regime is
         ' "E", in which case it becomes "1".
         locTipoEntidadeEmpregadora = "1"
         locIdentificacaoEntidadeEmpregadora = "1"
         locTipoPlano = "5"

         ' An exact comparison with "E"; a null regime column does not match and keeps the default
         ' "5".
         If snpFuncionario("tpregimecontrato").Value = "E" Then
            locTipoPlano = "1"
         End If

         '--------------------------------------
         ' VINCULO EMPREGATICIO (CARGO||DESIGNAÇÃO)
         '  CAR0057
         '--------------------------------------
         locVinculoEmpregaticio = "4"

         ' Default "4" holds when cdCargo is null. Otherwise four lookups run in a fixed order
         ' (tpCargo 1, 2, 3, 5), and each match overwrites the previous one. A cargo found under
         ' both tpCargo 1 and 5 ends as "3".
         If Not IsNull(snpFuncionario("cdCargo").Value) Then
            ' A failed query leaves the function at once with no return value and no line written.
            glbSQL = "SELECT 1 as inicial FROM AtSaseCargo WHERE tpCargo = 1 AND cdCargo =" & snpFuncionario("cdCargo").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsCargo) Then Exit Function
            If Not rsCargo.EOF Then locVinculoEmpregaticio = "2"

            glbSQL = "SELECT 1 as magistrado FROM AtSaseCargo WHERE tpCargo = 2 AND cdCargo =" & snpFuncionario("cdCargo").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsCargo) Then Exit Function
            If Not rsCargo.EOF Then locVinculoEmpregaticio = "1"

            glbSQL = "SELECT 1 as militar FROM AtSaseCargo WHERE tpCargo = 3 AND cdCargo =" & snpFuncionario("cdCargo").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsCargo) Then Exit Function
            If Not rsCargo.EOF Then locVinculoEmpregaticio = "5"

            glbSQL = "SELECT 1 as superior FROM AtSaseCargo WHERE tpCargo = 5 AND cdCargo =" & snpFuncionario("cdCargo").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsCargo) Then Exit Function
            If Not rsCargo.EOF Then locVinculoEmpregaticio = "3"

         End If

         '-------------------------------------------
         ' CRITERIO DE APOSENTADORIA
         '-------------------------------------------
         locCriterioAposentadoria = BuscaCriterioAposentadoria(snpFuncionario("cdCargo").Value, snpFuncionario("CdDeficiente").Value, snpFuncionario("cdAgenteNocivo").Value)

         '-------------------------------------------

         ' MATRICULA + CONTRATO
         locMatMasc = Format6(snpFuncionario("cdMatricula").Value, "0000000000000") & Format6(snpFuncionario("sqContrato").Value, "00")

         ' CPF
         locCPF = Format6(snpFuncionario("nrCPF").Value, "00000000000")

         ' PIS
         locPIS = Format6(snpFuncionario("nrPis").Value, "000000000000000")


         ' -------------------------------
         locTipoTrabalhador = "1"

         ' SEXO
         If UCase(snpFuncionario("tpSexo").Value) = "M" Then
            ' Default "1" applies to every value other than "M", including empty or null.
            locTipoTrabalhador = "2"
         End If

         '--------------------------------------
         ' ESTADO CIVIL
         '--------------------------------------
         locEstadoCivil = "0"
         ' Maps the employee's marital status code (CdEstadoCivilPara) back to the exported
         ' CdEstadoCivil. The field stays "0" when nothing maps. Everything after this runs only
         ' if the query succeeds.
         glbSQL = "SELECT * FROM AtSaseEstadoCivil estadoCivilCalbefen WHERE estadoCivilCalbefen.CdEstadoCivilPara = " & snpFuncionario("CdEstadoCivil").Value
         If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsCargo) = True Then
            If Not rsCargo.EOF Then
               ' Val turns the stored code into a number, which is then implicitly stored back as
               ' a string.
               If Not IsNull(rsCargo("CdEstadoCivil").Value) Then locEstadoCivil = Val(rsCargo("CdEstadoCivil").Value)
            End If

            '-------------------------------------------

            ' DATA NASCIMENTO
            If IsDate6(snpFuncionario("DtNascimento").Value) Then
               ' A missing or invalid birth date yields 10 spaces, which keeps the date column at
               ' the same width as dd/mm/yyyy.
               locDataNascimento = Format6(snpFuncionario("DtNascimento").Value, "dd/mm/yyyy")
            Else
               locDataNascimento = String6(10, " ")
            End If

            ' -------------------------------------------
            ' SITUAÇÃO FUNCIONAL
            ' ULTIMO AFASTAMENTO DO FUNCIONARIO
            '--------------------------------------
            locStAfastamento = "01"

            ' Takes the leave with the latest dtInicioAfastamento and reads its mapped situation.
            ' The default "01" covers employees with no leave.
            glbSQL = "SELECT top(1) a.* FROM AtSaseSituacaoFuncional a, HistoricoAfastamento h, MotivoAfastamento m"
            glbSQL = glbSQL & " WHERE (cdMatricula = " & Val(snpFuncionario("cdMatricula").Value) & " And sqContrato = " & Val(snpFuncionario("sqContrato").Value) & ")"
            glbSQL = glbSQL & " AND m.cdAfastamento = h.cdMotivoAfastamento "
            glbSQL = glbSQL & " AND m.CdAfastamento = a.CdAfastamento "
            glbSQL = glbSQL & " order by h.dtInicioAfastamento DESC "

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsCargo) = True Then
               If Not rsCargo.EOF Then
                  ' A code of 3 is padded with the two-zero mask, giving "03".
                  If Not IsNull(rsCargo("CdSituacaoFuncionalPara").Value) Then locStAfastamento = Format6(Val(rsCargo("CdSituacaoFuncionalPara").Value), String6(2, "0"))
               End If


               '--------------------------------------
               ' VINCULO EMPREGATICIO
               '--------------------------------------
               locVinculoEmpregaticioCalbefen = Val(BuscaVinculo(snpFuncionario("cdVinculoEmpregaticio").Value))

               ' -------------------------------------------
               ' DATA DE INICIO DO EXERCICIO DO CARGO
               ' DATA DE POSSE NO CARGO
               locDtInicioExercicioCargo = String6(10, " 0")

               ' Start of exercise and possession of the cargo both come from dtAdmissao and fall
               ' back to padding when it is not a valid date.
               If IsDate6(snpFuncionario("dtAdmissao").Value) Then
                  locDtInicioExercicioCargo = Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy")
               End If

               ' The posse date is also taken from dtAdmissao, so the two date fields carry the
               ' same value whenever the admission date is valid.
               locDtPosseCargo = String6(10, " ")
               If IsDate6(snpFuncionario("dtAdmissao").Value) Then
                  locDtPosseCargo = Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy")
               End If

               '---------------------------------
               ' CARREGA O CARGO ATUAL DO FUNCIONARIO
               'PRDP-2433

               locNomeCargo = String6(20, " ")

               ' Reads the current cargo description; TruncarString keeps the field within its
               ' 20-character slot.
               glbSQL = "SELECT * FROM Cargo WHERE cdCargo = " & snpFuncionario("cdCargo").Value

               If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsCargo) = True Then
                  If Not IsNull(rsCargo("dsCargo").Value) Then
                     ' A null dsCargo leaves the 20-space default in place.
                     locNomeCargo = locCalbefenUtil.TruncarString(CStr(ByVal6(rsCargo("dsCargo").Value)), 20)
                  End If

                  '-------------------------------------------
                  locDtDesignacao = String6(10, " ")
                  ' DtPosseCargo is preferred, with dtAdmissao as the fallback. When neither is a
                  ' date, the 10 blanks stay.
                  If IsDate6(snpFuncionario("DtPosseCargo").Value) Then
                     locDtDesignacao = Format6(snpFuncionario("DtPosseCargo").Value, "dd/mm/yyyy")
                  ElseIf IsDate6(snpFuncionario("dtAdmissao").Value) Then
                     locDtDesignacao = Format6(snpFuncionario("dtAdmissao").Value, "dd/mm/yyyy")
                  End If

                  '-------------------------------------------
                  ' NOME DESIGNAÇÃO
                  ' postura: os nomes de cargo e designaçao serão os mesmos
                  ' aproveitar o nome do cargo desta matricula
                  locNomeDesignado = String6(20, " ")

                  ' The same Cargo query is repeated, so the designation name equals the cargo
                  ' name for this contract.
                  glbSQL = "SELECT * FROM Cargo WHERE cdCargo = " & snpFuncionario("cdCargo").Value

                  If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsCargo) = True Then
                     If Not IsNull(rsCargo("dsCargo").Value) Then
                        locNomeDesignado = locCalbefenUtil.TruncarString(CStr(ByVal6(rsCargo("dsCargo").Value)), 20)
                     End If

                     '--------------------------------------
                     ' BASE DE CALCULO DO INSS
                     ' Base de calculo do INSS / VALOR SOMENTE NO ULTIMO MES
                     locBaseCalculoMensal = locCalbefenUtil.ObterBaseCalculoMensal(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value), locDtCompetencia)

                     '--------------------------------------
                     ' SALARIO - VALOR SOMENTE NO ULTIMO MES
                     locBeneficioMensal = Format6(ObterValorMensalBeneficio(snpFuncionario("cdMatricula").Value, snpFuncionario("sqContrato").Value, locDtCompetencia) * 100, String6(10, "0"))

                     '--------------------------------------
                     ' PERCENTUAL DE AUMENTO  - SOMENTE NO ULTIMO MES
                     locPercentAumento = locCalbefenUtil.CalculaPercentualReajuste(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value))

                     '--------------------------------------
                     ' CONTRIBUIÇÃO MENSAL
                     ' SOMENTE NO ULTIMO MES
                     locValorMensalContribuicao = locCalbefenUtil.ObterValorMensalContribuicao(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value), locDtCompetencia)

                     '--------------------------------------
                     ' FGTS
                     ' SOMENTE ULTIMO MES
                     locValorTotalFGTS = String6(10, "0")

                     '--------------------------------------
                     ' TEMPO DE SERVICO PUBLICO
                     locTempoServicoPublico = Format6(TempoServico(snpFuncionario), String6(10, "0"))

                     '--------------------------------------
                     ' QUANTIDADE DE DEPENDENTES INSS
                     locNumeroDependentes = Format6(locCalbefenUtil.ObterNumeroDependente(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value), locDtCompetencia), "00")

                     ' Benefit value is the summed monthly amount times 100, so cents fall into
                     ' the integer digits; 1234.56 becomes 123456 before the ten-digit mask. FGTS
                     ' is always zeros and service time is the day count from TempoServico.
                     Dim rstConjuge As clsContainer

                     '--------------------------------------
                     ' EXISTE CONJUGE
                     locDataNascimentoConjuge = "          "
                     ' Spouse date and disability keep blanks and "0" unless the container reports
                     ' PossuiConjuge as True.
                     locDeficienciaConjuge = "0"
                     ' ObterDadosConjuge returns a clsContainer whose PossuiConjuge flag must be
                     ' checked before DtNascimento or DeficienciaCalbefen are read.
                     rstConjuge = locCalbefenUtil.ObterDadosConjuge(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value))

                     '--------------------------------------
                     If rstConjuge.Fields("PossuiConjuge").AsBoolean = True Then
                        ' Disability is formatted with a one-digit mask, so this field takes one
                        ' position in the record.
                        locDataNascimentoConjuge = Format6(rstConjuge.Fields("DtNascimento").AsDate, "dd/mm/yyyy")
                        locDeficienciaConjuge = Format6(rstConjuge.Fields("DeficienciaCalbefen").AsInteger, "0")
                     End If

                     '--------------------------------------
                     ' EXISTE FILHOS
                     ' CALCULO DE INSS - FILHO DE 21 A 24 ANOS
                     Dim locCdPessoaFilho As Integer
                     ' These two declarations are not read anywhere in this method.
                     Dim locDeficienciaFilho As String
                     Dim rsDependente As clsContainer

                     ' Youngest dependent within the competence: blanks and "0" unless PossuiDep
                     ' is True.
                     locDataNascimentoMaiorNovo = "          "
                     locDeficienciaMaiorNovo = "0"

                     ' rsDependente is reassigned below for the disabled search, so the first
                     ' result must be read before that happens.
                     rsDependente = locCalbefenUtil.ObterDtNascimentoDepMaisNovo(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value), locDtCompetencia)

                     If rsDependente.Fields("PossuiDep").AsBoolean = True Then
                        locDataNascimentoMaiorNovo = Format6(rsDependente.Fields("DtNascimento").AsDate, "dd/mm/yyyy")
                        ' The disability code compared below with "2" is the formatted string from
                        ' this line.
                        locDeficienciaMaiorNovo = Format6(rsDependente.Fields("DefCalbefen").AsString, "0")
                     End If
                     '--------------------------------------
                     ' SE CONJUGE OK
                     ' SENAO,  FILHO MAIOR DE 24 ANOS OU COM DEFICIENCIA
                     locCondicaoDependenteMaiorNovo = "2"

                     ' "2" unless DtAposentadoria is a valid date on or before today. Both sides
                     ' are formatted as yyyymmdd, so string order matches date order.
                     If IsDate6(snpFuncionario("DtAposentadoria").Value) Then
                        If Format6(snpFuncionario("DtAposentadoria").Value, "yyyymmdd") <= Format6(Now, "yyyymmdd") Then
                           locCondicaoDependenteMaiorNovo = "1"
                        End If
                     End If

                     '--------------------------------------
                     ' DEPENDENTES
                     locDataNascimentoMaiorNovoDeficiente = "          "
                     ' Disabled-dependent fields default to blanks and "0" and are filled only
                     ' when some dependent exists.
                     locDeficienciaMaiorNovoDeficiente = "0"

                     If rsDependente.Fields("PossuiDep").AsBoolean = True Then
                        ' If the youngest dependent already has disability code "2", that
                        ' dependent is reused. Otherwise a separate query looks for the youngest
                        ' dependent with a disability.
                        If locDeficienciaMaiorNovo = "2" Then

                           locDataNascimentoMaiorNovoDeficiente = Format6(rsDependente.Fields("DtNascimento").AsDate, "dd/mm/yyyy")
                           locDeficienciaMaiorNovoDeficiente = "2"

                        Else
                           ' This search runs only when the first dependent query found someone,
                           ' so a contract without dependents never reaches it.
                           rsDependente = locCalbefenUtil.ObterDtNascimentoDepMaisNovoComDeficiencia(Val(snpFuncionario("cdMatricula").Value), Val(snpFuncionario("sqContrato").Value), locDtCompetencia)
                           If rsDependente.Fields("PossuiDep").AsBoolean = True Then
                              locDataNascimentoMaiorNovoDeficiente = Format6(rsDependente.Fields("DtNascimento").AsDate, "dd/mm/yyyy")
                              locDeficienciaMaiorNovoDeficiente = "2"
                           End If
                        End If
                     End If


                     '--------------------------------------
                     ' ELEGIBILIDADE APOSENTADORIA
                     ' PRDP-1448
                     locElegibilidadeAposentadoria = "2"
                     ' Default "2" with a zero-filled date. Both are replaced only when
                     ' AtSaseCadastroAtivos marks a permanence bonus.
                     locDataElegibilidadeAposentadoria = String6(10, "0")

                     ' ::BUSCA DA INFORMAÇÃO DE ABONO DE PERMANENCIA ::-----------------
                     ' PRDP-1615
                     ' APENAS SE EXISTIR!
                     ' DADOS DE ABONO PERMANENCIA

                     glbSQL = "SELECT * FROM AtSaseCadastroAtivos"
                     ' The record is built and written only if this query succeeds. A contract
                     ' with no row here still gets a line, carrying the defaults.
                     glbSQL = glbSQL & " WHERE AtSaseCadastroAtivos.cdMatricula = " & snpFuncionario("cdMatricula").Value
                     glbSQL = glbSQL & " AND AtSaseCadastroAtivos.sqContrato = " & snpFuncionario("sqContrato").Value

                     If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsCargo) = True Then
                        If Not rsCargo.EOF Then

                           ' Only the value 1 counts, and it is copied as-is into the eligibility
                           ' field. Any other value keeps "2".
                           If rsCargo("InAbonoPermancencia").Value = 1 Then
                              ' The column is read as a number and stored into a string field, so
                              ' 1 becomes "1".
                              locElegibilidadeAposentadoria = rsCargo("InAbonoPermancencia").Value

                              ' DATA DO INICIO DE ABONO DE PERMANENCIA
                              locDataElegibilidadeAposentadoria = Format6(rsCargo("dtInicioAbonoPermancencia").Value, "dd/mm/yyyy")
                           End If
                        End If

                        '--------------------------------------
                        ' MONTA O REGISTRO
                        ' * SALVA O ATIVO *
                        locRegistro = locComposicaoMassa1 & locComposicaoMassa2 & locCEI & locNomeEmpresaBBrev & locTipoEntidadeEmpregadora & locIdentificacaoEntidadeEmpregadora & locTipoPlano & locVinculoEmpregaticio & locCriterioAposentadoria & locMatMasc
                        ' The record is positional: fields are appended in a fixed order with no
                        ' separators, so every variable must keep its width. Changing the order or
                        ' a width shifts every later column.
                        locRegistro &= locCPF & locPIS & locTipoTrabalhador & locEstadoCivil & locDataNascimento & locStAfastamento & locVinculoEmpregaticioCalbefen & locDtInicioExercicioCargo & locDtPosseCargo & locNomeCargo & locDtDesignacao & locNomeDesignado
                        locRegistro &= locBaseCalculoMensal & locBeneficioMensal & locPercentAumento & locValorMensalContribuicao & locValorTotalFGTS & locTempoServicoPublico & locNumeroDependentes & locDataNascimentoConjuge
                        locRegistro &= locDeficienciaConjuge & locDataNascimentoMaiorNovo & locDeficienciaMaiorNovo & locCondicaoDependenteMaiorNovo & locDataNascimentoMaiorNovoDeficiente & locDeficienciaMaiorNovoDeficiente & locElegibilidadeAposentadoria & locDataElegibilidadeAposentadoria

                        ' --------------------------------------------------------
                        FilePrintLine6(1, locRegistro)

                        ' The function returns the written line only on this full-success path.
                        ' Every earlier exit returns no value.
                        GravaAtivos = locRegistro

                        ' rsCargo has been reused for every lookup since the marital status query
                        ' and is closed once, here.
                        rsCargo.Close()
                     End If
                  End If
               End If
            End If
         End If
      End If
   End Function
   ''' <summary>
   ''' Returns the dtHistorico of the latest HistoricoCargo entry for this contract and cargo,
   ''' ordered newest first, or "" if there is none.
   ''' </summary>
   Private Function BuscaHistoricoCargo(PMatricula, PContrato, pCargo) As String

      Dim rsBuscaHistCargo As DAORecordset

      BuscaHistoricoCargo = ""

      ' Built by concatenating the raw arguments, so they must be numeric values for the SQL to
      ' parse.
      If supCreateRecordset("select top 1 * from HistoricoCargo " & _
                            "where CdMatricula =" & PMatricula & _
                            " and SqContrato = " & PContrato & _
                            " and CdCargo = " & pCargo & " order by DtHistorico DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma) = True Then

         ' The row is read from glbSnapShot, which the parameterless supCreateRecordset overload
         ' fills.
         If Not glbSnapShot.EOF Then BuscaHistoricoCargo = glbSnapShot("dtHistorico").Value
         glbSnapShot.Close()
      End If

   End Function
   '-------------------------------------------------------------------------------------------------------
   ' Nome.........: BuscaDataPosse
   ' Parametros...: PMatricula
   '                PContrato
   ' Descrição....: fornece a Data de Posse caso exista
   '-------------------------------------------------------------------------------------------------------
   Public Function BuscaDataPosse(PMatricula, PContrato) As String
      ' This recordset variable is not read; the row comes from glbSnapShot.
      Dim rsBuscaHistCargo As DAORecordset

      BuscaDataPosse = ""

      ' Reads DtPosseCargo from Funcionario for the contract and returns "" when the query fails
      ' or finds no row.
      If supCreateRecordset("select DtPosseCargo from Funcionario " & _
                            "where CdMatricula =" & PMatricula & _
                            " and SqContrato = " & PContrato, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma) = True Then

         ' A null DtPosseCargo is assigned directly to the String result.
         If Not glbSnapShot.EOF Then BuscaDataPosse = glbSnapShot("DtPosseCargo").Value
         glbSnapShot.Close()
      End If

   End Function
   ' // ::BUSCA CARREIRA CARGO ::------------------------------------------------
   Private Function BuscaCarrera(ByVal pCargo As Integer) As Short
      ' Maps AtSaseCargo.TpCargo to a career code: tpCargo 1 gives 2, tpCargo 2 gives 1, any other
      ' value is returned unchanged, and 4 is returned when the cargo is not found.
      Dim rsBuscaCarreira As DAORecordset

      ' The default 4 stays when the query fails or the cargo has no AtSaseCargo row.
      BuscaCarrera = 4
      glbSQL = "SELECT TpCargo FROM AtSaseCargo WHERE CDCARGO = " & CStr(pCargo)
      If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma) = True Then

         If Not glbSnapShot.EOF Then
            ' Only 1 and 2 swap. tpCargo 3 returns 3 and tpCargo 5 returns 5.
            If glbSnapShot("TpCargo").Value = 1 Then
               BuscaCarrera = 2
            ElseIf glbSnapShot("TpCargo").Value = 2 Then
               BuscaCarrera = 1
            Else
               ' The stored TpCargo is returned as it is, so the result range follows whatever
               ' values that column holds.
               BuscaCarrera = glbSnapShot("TpCargo").Value
            End If
         End If
         glbSnapShot.Close()
      End If

   End Function
   ' FIM - CARREIRA CARGO
   '-------------------------------------------------------------------------------------------------------
   ' Nome.........: BuscaCriterioAposentadoria
   ' Parametros...: pCargo
   '                pCdDeficiente
   '                pCdAgenteNocivo
   ' Descrição....: Busca o critério de aposentadoria pela Carreira do cargo,
   '                pela deficiência e pelo agente nocivo
   ' ------------------------------------------------------------------------------------------------------
   Private Function BuscaCriterioAposentadoria(ByVal pCargo As Integer,
                                               ByVal pCdDeficiente As Short,
                                               ByVal pCdAgenteNocivo As Integer) As Short

      ' Later checks override earlier ones, so the priority is: agent over disability over career
      ' over the default 1.
      Dim locTpCriterio As Short

      ' Example: tpCargo 1 gives career 2, which makes the criterion 3. If pCdDeficiente is 1 it
      ' becomes 2. An agent with pcPericulosidade 10 then turns it into 4.
      locTpCriterio = BuscaCarrera(pCargo)

      '1-Magistrado 2-Servidor Civil 3-Servidor Militar
      BuscaCriterioAposentadoria = 1
      ' VER CARREIRA DO CARGO
      If locTpCriterio = 1 Or locTpCriterio = 2 Or locTpCriterio = 5 Then

         ' Careers 1, 2 and 5 lead to 3; career 3 and the not-found value 4 keep 1.
         BuscaCriterioAposentadoria = 3
      End If
      ' Pessoa com Deficiência
      If pCdDeficiente = 1 Then

         ' Only the code 1 counts as disability here; any other value leaves the career result.
         BuscaCriterioAposentadoria = 2
      End If
      ' 4 - Periculosidade / 5 - Insalubridade
      If Not IsNull(pCdAgenteNocivo) Then
         ' pCdAgenteNocivo is an Integer parameter here, so this null test always passes and the
         ' lookup always runs.
         If supCreateRecordset("select pcPericulosidade, pcInsalubridade from AGENTENOCIVO where cdagenteNocivo = " & pCdAgenteNocivo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma) = True Then

            If Not glbSnapShot.EOF Then
               ' Periculosidade is checked first, so an agent with both percentages above zero
               ' gives 4, never 5.
               If glbSnapShot("pcPericulosidade").Value > 0 Then
                  BuscaCriterioAposentadoria = 4
               ElseIf glbSnapShot("pcInsalubridade").Value > 0 Then
                  BuscaCriterioAposentadoria = 5
               End If
            End If
            glbSnapShot.Close()
         End If
      End If

   End Function
   '' FIM - CRITERIO DE APOSENTADORIA
   ' -----------------------------------------------------------------------------
   ' Nome.........: TempoServico
   ' Parametros...: snpFuncionario - record de ativos corrente
   ' Descrição....: localiza tempo de serviço na tabela de histórico.
   '                retorna em dias
   '-----------------------------------------------------------------------------
   Private Function TempoServico(ByVal snpFuncionario As DAORecordset) As Short
      ' The day total is held in a Short, so it must stay at or below 32767 days or the addition
      ' overflows.
      Dim locDias As Short = 0

      TempoServico = 0
      glbSQL = "Select * from HistoricoTempoServicoContr "
      glbSQL = glbSQL & " where HistoricoTempoServicoContr.cdMatricula =" & snpFuncionario("cdMatricula").Value
      glbSQL = glbSQL & " and HistoricoTempoServicoContr.sqContrato =" & snpFuncionario("sqContrato").Value

      ' Uses the class field snpWk rather than a local recordset and closes it after the loop.
      If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, snpWk) = True Then


         Do While Not snpWk.EOF
            ' Adds the days between dtDe and dtAte of each history row; a row from day 1 to day 31
            ' of a month adds 30, not 31.
            locDias = locDias + DateDiff6("d", snpWk("dtDe").Value, snpWk("dtAte").Value)

            snpWk.MoveNext()

         Loop

         snpWk.Close()

         ' Stays 0 if the query fails; a contract with no history rows also gives 0.
         TempoServico = locDias
      End If

   End Function
   '-------------------------------------------------------------------------------------------------------
   ' Nome.........: LeConjuge
   ' Parametros...: snpFuncionario - Funcionário que está sendo processado
   ' Descrição....: Obtém a Data de Nascimento do Conjuge
   '-------------------------------------------------------------------------------------------------------
   Private Sub LeConjuge(ByVal snpFuncionario As DAORecordset)
      ' Stores the spouse's birth date in locDtNascimentoConjuge, with "0" when there is no
      ' dependent of grade 11 or no birth date is found.
      Dim rsConjuge As DAORecordset
      Dim rsDependente As DAORecordset

      ' Reset first so a value left from the previous employee never carries over.
      locDtNascimentoConjuge = "0"

      ' Takes the first dependente row of grade 11 for the employee's cdPessoa, then looks up that
      ' person's birth date.
      glbSQL = "SELECT cdPessoaDependente FROM dependente where CdPessoa = " & snpFuncionario("cdPessoa").Value
      glbSQL = glbSQL & " and CdGrauDependencia = 11"

      If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsDependente) = True Then
         If Not rsDependente.EOF Then

            glbSQL = " SELECT dtnascimento FROM Pessoa where cdPessoa = " & rsDependente("cdpessoaDependente").Value

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, snpForwardOnly, glbPlataforma, rsConjuge) = True Then
               ' The Pessoa value is assigned into the String field as it is.
               If Not rsConjuge.EOF Then locDtNascimentoConjuge = rsConjuge("DtNascimento").Value

               rsConjuge.Close()
            Else
               Exit Sub
            End If
         End If

         rsDependente.Close()
      Else
         Exit Sub
      End If

   End Sub
   '-------------------------------------------------------------------------------------------------------
   ' Nome.........: LeDependente
   ' Parametros...: snpFuncionario - Funcionário que está sendo processado
   ' Descrição....: Obtém a quantidade de Dependentes e a Data de Nascimento
   '                do mais novo dos elegíveis a salário-família (existe apenas 4 posições para data de
   '                Nascimento no arquivo Texto, conforme cursor rsDependente)
   '-------------------------------------------------------------------------------------------------------
   Private Sub LeDependente(ByVal parTipo As enuTipoArquivo, ByVal snpFuncionario As DAORecordset, ByVal mskdtCompetencia As String)
      ' Makes two TOP 1 passes over dependents linked to verba 1158: first those with cdDeficiente
      ' 2, then those with cdDeficiente 1, each ordered by birth date, youngest first.
      Dim locSQL As String = " SELECT TOP 1  "
      Dim rstDependente As New clsContainer

      ' Both dates reset to "0" so that a failed or empty query leaves no stale value from an
      ' earlier employee.
      locDtNascimentoCaculaInvalido = "0"
      locDtNascimentoCacula = "0"

      ' --> LISTA DE DEPENDENTES
      locSQL = locSQL & "        d.cdPessoaDependente,  "
      locSQL = locSQL & "        pd.dtNascimento, "
      locSQL = locSQL & "        dv.nrIdadeLimite "
      locSQL = locSQL & "   FROM Dependente d "
      ' --> FUNCIONARIO PRINCIPAL
      locSQL = locSQL & "  INNER JOIN Pessoa p ON p.cdPessoa = d.cdPessoa "
      ' --> DEPENDENTES
      locSQL = locSQL & "  INNER JOIN Pessoa pd ON pd.CdPessoa = d.cdPessoaDependente "
      locSQL = locSQL & "  INNER JOIN DependenteVerba dv ON dv.cdPessoa = d.cdPessoa "
      locSQL = locSQL & "                               AND dv.cdDependente = d.cdDependente "
      locSQL = locSQL & "                               AND dv.cdVerba = 1158 "
      ' --> WHERES
      locSQL = locSQL & "  WHERE p.cdPessoa = " & snpFuncionario("cdPessoa").Value
      ' For the active file type, grades 31 and 32 are added to 21, 22 and 23; other types use
      ' only the three.
      If parTipo = enuTipoArquivo.enuAtivo Then
         locSQL = locSQL & " AND d.cdGrauDependencia IN (21, 22, 23, 31, 32) "
      Else
         locSQL = locSQL & " AND d.cdGrauDependencia IN (21, 22, 23) "
      End If
      ' This first pass feeds locDtNascimentoCacula; the second pass, with cdDeficiente 1, feeds
      ' locDtNascimentoCaculaInvalido.
      locSQL = locSQL & "    AND pd.cdDeficiente = 2 "
      locSQL = locSQL & "    AND pd.dtNascimento IS NOT NULL "
      locSQL = locSQL & "  ORDER BY pd.dtNascimento DESC "

      ' The second query runs only when the first one loads, and locNumeroDependentes is updated
      ' only inside that second load.
      If rstDependente.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC) Then
         If Not rstDependente.EOF Then
            ' The dependent counts only while still under the age limit at the end of the
            ' competence month. mskdtCompetencia becomes "01/" plus the month, one month is added
            ' and one day removed, giving that month's last day. Birth date plus nrIdadeLimite
            ' years must fall after it, compared as YYYYMMDD strings.
            If Format6(DateAdd6("YYYY", rstDependente.FieldByName("nrIdadeLimite").AsInteger, rstDependente.FieldByName("dtNascimento").AsDate), "YYYYMMDD") > Format6(DateAdd6("D", -1, DateAdd6("M", 1, "01/" & mskdtCompetencia)), "YYYYMMDD") Then
               ' A dependent who reaches the limit on or before month end is skipped, so the field
               ' stays "0".
               locDtNascimentoCacula = rstDependente.FieldByName("dtNascimento").AsDate
            End If
         End If

         locSQL = " SELECT TOP 1  "
         locSQL = locSQL & "        d.cdPessoaDependente,  "
         locSQL = locSQL & "        pd.dtNascimento, "
         locSQL = locSQL & "        dv.nrIdadeLimite "
         locSQL = locSQL & "   FROM Dependente d "
         ' --> FUNCIONARIO PRINCIPAL
         locSQL = locSQL & "  INNER JOIN Pessoa p ON p.cdPessoa = d.cdPessoa "
         ' --> DEPENDENTES
         locSQL = locSQL & "  INNER JOIN Pessoa pd ON pd.CdPessoa = d.cdPessoaDependente "
         locSQL = locSQL & "  INNER JOIN DependenteVerba dv ON dv.cdPessoa = d.cdPessoa "
         locSQL = locSQL & "                               AND dv.cdDependente = d.cdDependente "
         locSQL = locSQL & "                               AND dv.cdVerba = 1158 "
         ' --> WHERES
         locSQL = locSQL & "  WHERE p.cdPessoa = " & snpFuncionario("cdPessoa").Value
         If parTipo = enuTipoArquivo.enuAtivo Then
            locSQL = locSQL & " AND d.cdGrauDependencia IN (21, 22, 23, 31, 32) "
         Else
            locSQL = locSQL & " AND d.cdGrauDependencia IN (21, 22, 23) "
         End If
         ' The second pass repeats the first query with only the cdDeficiente filter changed.
         locSQL = locSQL & "    AND pd.cdDeficiente = 1 "
         locSQL = locSQL & "    AND pd.dtNascimento IS NOT NULL "
         locSQL = locSQL & "  ORDER BY pd.dtNascimento DESC "

         ' rstDependente is reused for the second load, so the first pass's row is no longer
         ' available after this.
         If rstDependente.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC) Then
            ' Set to "0" before the check, so an empty second result reports zero dependents.
            locNumeroDependentes = "0"

            If Not rstDependente.EOF Then
               If Format6(DateAdd6("YYYY", rstDependente.FieldByName("nrIdadeLimite").AsInteger, rstDependente.FieldByName("dtNascimento").AsDate), "YYYYMMDD") > Format6(DateAdd6("D", -1, DateAdd6("M", 1, "01/" & mskdtCompetencia)), "YYYYMMDD") Then
                  locDtNascimentoCaculaInvalido = rstDependente.FieldByName("dtNascimento").AsDate
               End If

               ' The query is limited to TOP 1, so the row set counted here holds at most one row.
               locNumeroDependentes = CStr(rstDependente.Count)
            End If

            rstDependente = Nothing
         End If
      End If
   End Sub
   ''' <summary>
   ''' Sums vlMensal from FICHAFINANCEIRA over verbas whose AtSaseVerbas cdTipo is 1, for one
   ''' contract and one competence date. GravaAtivos multiplies the result by 100 before formatting
   ''' it.
   ''' </summary>
   Private Function ObterValorMensalBeneficio(ByVal parCdMatricula As Integer, ByVal parSqContrtato As Short, ByVal pardtCompetencia As Date) As Double
      Dim locSQL As String
      Dim locResult As New clsContainer

      ' Aggregated to a single TOTAL row, so the query returns one value however many verba rows
      ' match.
      locSQL = "      SELECT Sum(vlMensal) AS TOTAL"
      locSQL = locSQL & "  FROM FICHAFINANCEIRA"
      locSQL = locSQL & " WHERE cdVerba in (SELECT cdVerba"
      locSQL = locSQL & "                     FROM AtSaseVerbas"
      locSQL = locSQL & "                     WHERE cdTipo = 1)"
      ' The date is written as mm/dd/yyyy between # delimiters, so the filter holds only when the
      ' driver reads that literal month-first.
      locSQL = locSQL & "   AND dtCompetencia = #" & Format6(pardtCompetencia, "mm/dd/yyyy") & "#"
      locSQL = locSQL & "   AND cdMatricula = " & parCdMatricula
      locSQL = locSQL & "   AND sqContrato = " & parSqContrtato

      locResult.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC)

      ' The result of LoadFromSQL is not checked; the TOTAL field is read whether or not the load
      ' succeeded.
      Return locResult.Fields("TOTAL").AsDouble
   End Function
End Class
