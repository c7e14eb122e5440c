' Validates whether an expense code can be used, reads the display masks for funding-source and
' application codes, and loads and sums the monthly disbursement schedule balance for an expense.
' Several routines branch on the year and use one set of tables or views up to 2012 and another
' from 2013 on. Each query goes through supCreateRecordset, which leaves its rows either in the
' shared glbSnapShot or in a recordset passed in. Each result is therefore closed before the next
' query reuses it. subMontaSaldoCronograma fills the shared glfListaSaldoCronograma and the module
' fields loccd*Cronograma, and funBuscaSaldoCronograma only sums what that earlier call loaded.
Imports VBLibrary
Imports SULibrary
Imports [AS].Comum
Partial Public Module modCPLIBINT

   ' dados financeiros

   ' Ulitilzada em Financeiro

   ' carrega informações parCP cadastrada 

   Public Function funDespesaDesdobrada(ByVal parcdDespesa As Integer, _
											ByVal pardtAno As Short, _
											Optional ByVal parMensagens As SULibrary.clsContainer = Nothing, _
											Optional ByVal parComplementoMensagem As String = "", _
											Optional ByVal parcdUG As Short = -1, _
											Optional ByVal pAbreBancoCP As Boolean = True) As Boolean
      ' Returns True only when a message was raised for the expense: it is split into secondary
      ' expenses, it is absent from both expense tables, or it is tied to a synthetic nature.
      ' Returns False when every check passes and also when a query, the integrator or an
      ' exception fails, so False alone does not prove the expense was validated. Messages go to
      ' parMensagens when it is given, otherwise to a message box.
      Try

         ' objIntegrador is a local that starts as Nothing, so the IsNothing test further down
         ' creates and connects a new integrator on every call that reaches it.
         Dim objIntegrador As SULibrary.clsIntegrador
         Dim objContainerCPUtil As SULibrary.clsContainer
         Dim objContainerCPResultado As SULibrary.clsContainer
         Dim strsql As String

         ' With pAbreBancoCP False, the caller must already have the CP database open, because
         ' every query below uses glbDatabaseMvto and glbNomeBancoCPE. Only when this call opened
         ' the database does it close it at the end.
         If pAbreBancoCP AndAlso Not funAbreBancoDadosCP("LCCETIL", pardtAno) Then
            supSMsgBox(String.Format("Erro ao abrir o banco de dados do {0}.", "GARMETIX CP"), vbCritical)
            Return False
         End If

         strsql = "SELECT cdDespesa " & _
                  "FROM " & glbNomeBancoCPE & ".dbo.DespesaSecundaria " & _
                  "WHERE cdDespesa = " & parcdDespesa

         ' Any row here means the code is a primary expense that has secondary rows, so it is
         ' reported as split and the remaining checks are skipped.
         If Not supCreateRecordset(strsql, dbOpenForwardOnly + dbSeeChanges, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Abertura, locPlataformaCP) Then Return False

         'Caso não seja encontrada a despesa, é porque ela foi desdobrada na contabilidade.
         If Not glbSnapShot.EOF Then
            glbSnapShot.Close()

            subExibeMensagemDespesaDesdobrada(parcdDespesa, _
                                                "A Despesa de código " & parcdDespesa & _
                                                " se encontra Desdobrada na Contabilidade. Deverão ser importadas as Despesas da Contabilidade novamente.", _
                                                parMensagens)
            Return True
         End If

         strsql = "SELECT cdDespesa " & _
                  "FROM " & glbNomeBancoCPE & ".dbo.Despesa " & _
                  "WHERE cdDespesa = " & parcdDespesa

         If Not supCreateRecordset(strsql, dbOpenForwardOnly + dbSeeChanges, _
                                 glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Abertura, locPlataformaCP) Then Return False

         'Caso seja encontrada a despesa, é feita a verificação desta ter sido desdobrada.
         If glbSnapShot.EOF Then

            ' A code missing from Despesa still passes if it appears as cdDespesaSecundaria. The
            ' "not registered" message is raised only when neither table has it.
            strsql = "SELECT cdDespesa " & _
                     "FROM " & glbNomeBancoCPE & ".dbo.DespesaSecundaria " & _
                     "WHERE cdDespesaSecundaria = " & parcdDespesa

            If Not supCreateRecordset(strsql, dbOpenForwardOnly + dbSeeChanges, _
                                    glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Abertura, locPlataformaCP) Then Return False

            'Mensagens sobre verificações das despesas no GARMETIX CP.
            If glbSnapShot.EOF Then
               subExibeMensagemDespesaDesdobrada(parcdDespesa, _
                                                     "A Despesa de código " & parcdDespesa & _
                                                     String.Format(" não se encontra cadastrado no {0}. Deverão ser importadas as Despesas da Contabilidade novamente.", "GARMETIX CP"), _
                                                     parMensagens)
               Return True
            End If
         End If
         ' Closes whichever result is open at this point: the Despesa lookup when the expense was
         ' found, or the DespesaSecundaria lookup when it was found only as a secondary code.
         glbSnapShot.Close()

         'Mensagens verificação das despesas pela despesa sintetica.
         If pardtAno <= 2012 Then
            ' Up to 2012 the type comes from the economic category, matched on all eight level
            ' codes. From 2013 it comes from the expense-nature view through idNaturezaDespesa. In
            ' both cases idTipo 1 marks a synthetic entry.
            strsql = Nothing
            strsql = strsql & "SELECT N.idTipo"
            strsql = strsql & "  FROM " & glbNomeBancoCPE & ".dbo.DESPESA D"
            strsql = strsql & " INNER JOIN " & glbNomeBancoCPE & ".dbo.QueryCatEconomica N ON(N.cdCategoriaNivel1 = D.cdCategoriaNivel1 "
            strsql = strsql & "                               AND N.cdCategoriaNivel2 = D.cdCategoriaNivel2 "
            strsql = strsql & "                               AND N.cdCategoriaNivel3 = D.cdCategoriaNivel3 "
            strsql = strsql & "                               AND N.cdCategoriaNivel4 = D.cdCategoriaNivel4 "
            strsql = strsql & "                               AND N.cdCategoriaNivel5 = D.cdCategoriaNivel5 "
            strsql = strsql & "                               AND N.cdCategoriaNivel6 = D.cdCategoriaNivel6 "
            strsql = strsql & "                               AND N.cdCategoriaNivel7 = D.cdCategoriaNivel7 "
            strsql = strsql & "                               AND N.cdCategoriaNivel8 = D.cdCategoriaNivel8) "
            strsql = strsql & " WHERE D.cdDespesa = " & parcdDespesa
         Else
            strsql = Nothing
            strsql = strsql & "SELECT N.idTipo"
            strsql = strsql & "  FROM " & glbNomeBancoCPE & ".dbo.DESPESA D"
            strsql = strsql & " INNER JOIN " & glbNomeBancoCPE & ".dbo.DataView_Natureza_Despesa N"
            strsql = strsql & "    ON D.idNaturezaDespesa = N.idNaturezaDespesa"
            strsql = strsql & " WHERE D.cdDespesa = " & parcdDespesa
         End If

         If Not supCreateRecordset(strsql, dbOpenForwardOnly + dbSeeChanges,
                                    glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Abertura, locPlataformaCP) Then Return False

         'Mensagens sobre verificações se a despesa é sintética.
         If Not glbSnapShot.EOF Then
            ' idTipo 1 blocks the expense. parComplementoMensagem is appended directly after the
            ' fixed text, so callers supply any leading space themselves. If the join finds no
            ' row, the expense passes this check.
            If glbSnapShot("idTipo").Value = 1 Then
               subExibeMensagemDespesaDesdobrada(parcdDespesa, _
                                                   "A Despesa " & parcdDespesa & _
                                                   String.Format(" está vinculada à uma natureza de despesa sintética no {0}, não podendo ser utilizada pelo {1}.", "GARMETIX CP", "GARMETIX LC") & _
                                                   parComplementoMensagem, _
                                                   parMensagens)
               glbSnapShot.Close()
               Return True
            End If
         End If
         glbSnapShot.Close()

         'Faz a verificação CPP para que os valores sejam controlados na emissão do empenho.
         If pardtAno >= 2013 Then

            If IsNothing(objIntegrador) Then
               objIntegrador = New clsIntegrador
               ' The integrator connects to the "Financeiro" component at the path from
               ' RetornaCaminhoCPC. On failure its DescricaoErro is shown and the function returns
               ' False.
               If Not objIntegrador.Conecta("Financeiro", RetornaCaminhoCPC(), True) Then
                  supSMsgBox(objIntegrador.DescricaoErro, vbExclamation)
                  objIntegrador = Nothing
                  Return False
               End If
            End If

            ' Request container: Comando names the operation and repeats the first argument of
            ' Executa2, while cdUnidadeGestora and cdDespesa identify the expense to validate for
            ' commitment issuance.
            objContainerCPUtil = New clsContainer
            objContainerCPUtil.AddField("Comando", enuContainerDataType.vbString)
            objContainerCPUtil.AddField("cdUnidadeGestora", enuContainerDataType.vbInteger)
            objContainerCPUtil.AddField("cdDespesa", enuContainerDataType.vbInteger)
            objContainerCPUtil.FieldByName("Comando").AsString = "ValidaDespesaEmissaoEmpenho"

            ' -1 is the default and means "not given". Any value from 0 up is used as is;
            ' otherwise the managing unit is looked up from the expense for that year.
            If parcdUG > -1 Then
               objContainerCPUtil.FieldByName("cdUnidadeGestora").AsInteger = parcdUG
            Else
               objContainerCPUtil.FieldByName("cdUnidadeGestora").AsInteger = clsDespesa.funRetornaUGDespesa(pardtAno, parcdDespesa)
            End If

            objContainerCPUtil.FieldByName("cdDespesa").AsInteger = parcdDespesa

            objContainerCPResultado = New SULibrary.clsContainer
            objContainerCPResultado.AddField("Retorno", enuContainerDataType.vbString)

            ' The result container holds a single Retorno string. On failure it is passed to
            ' subMostraMensagem together with the integrator error and a fixed fallback text. On
            ' success Retorno is not inspected, and the function goes on to return False.
            If Not objIntegrador.Executa2("ValidaDespesaEmissaoEmpenho", objContainerCPUtil, objContainerCPResultado) Then
               subMostraMensagem(objContainerCPResultado, _
                                  objIntegrador.DescricaoErro, _
                                  "Erro ao validar a despesa na emissão do Pedido de Empenho.")
               Return False
            End If
            objIntegrador.Desconecta()
            objIntegrador = Nothing
         End If

         If pAbreBancoCP Then
            If Not funFechaBanco(True, True) Then supSMsgBox(String.Format("Erro no fechamento do banco {0}.", "GARMETIX CP"), vbInformation)
         End If

         ' Reaching here means no blocking condition was found.
         Return False

      Catch ex As Exception
         ' Any exception is shown and then yields False, the same value as a pass.
         ExibeException(Nothing)
         Return False
      End Try
   End Function

   ''' <summary>
   ''' Either shows the text at once or, when a container is given, appends one row to it. This lets
   ''' a caller that checks many expenses gather every message and show them together. The two
   ''' fields are defined only when the container is still empty, so rows accumulate across calls
   ''' that share the same container.
   ''' </summary>
   Private Sub subExibeMensagemDespesaDesdobrada(ByVal parcdDespesa As Integer, _
                                                   ByVal parMensagem As String, _
                                                   Optional ByVal parMensagens As SULibrary.clsContainer = Nothing)
      If IsNothing(parMensagens) Then
         supSMsgBox(parMensagem, vbExclamation)
      Else
         If parMensagens.FieldCount = 0 Then
            parMensagens.AddField("Despesa", enuContainerDataType.vbInteger)
            parMensagens.AddField("Mensagem", enuContainerDataType.vbString)
         End If
         parMensagens.Insert()
         parMensagens.Fields("Despesa").AsInteger = parcdDespesa
         parMensagens.Fields("Mensagem").AsString = parMensagem
      End If
   End Sub

   ''' <summary>
   ''' Returns the funding-source mask for the budget year with every placeholder 9 turned into #;
   ''' for example, "99.999" becomes "##.###". Years before 2013, a failed query, a missing
   ''' parameter row and an exception all return the empty string set at the start.
   ''' </summary>
   Public Function funRetornaMascaraFonteRecurso(ByVal parExercicio As Short) As String

      Dim rs As DAORecordset
      Dim strSql As String
      Dim strMascaraFonteRec As String
      Dim vntMascaraFonteRec As String

      funRetornaMascaraFonteRecurso = ""

      Try

         If parExercicio >= 2013 Then
            ' The inner query keeps the parameter rows whose validity year is not after the
            ' exercise, and TOP 1 with ORDER BY dtVigencia DESC picks the most recent of them. For
            ' exercise 2015, with rows valid from 2013 and 2016, the 2013 row is used.
            strSql = "SELECT TOP 1" & _
                     "   dsMascaraFR " & _
                     " FROM" & _
                     "   (SELECT" & _
                     "      dtvigencia," & _
                     "      dsMascaraFR " & _
                     "    FROM" & _
                     "      PARAMETROSPPA" & _
                     "    WHERE  YEAR (dtvigencia) <= " & CType(parExercicio, String) & ") AS ParametrosFR " & _
                     " ORDER  BY" & _
                     "   dtVigencia DESC "

            If Not supCreateRecordset(strSql, dbOpenSnapshot + dbSeeChanges, Nothing, _
                                    glbDatabasePAODBC, TipoRecordset.Abertura, glbPlataforma, rs) Then Exit Function

            If rs.EOF Then
               rs.Close()
               supSMsgBox("Erro na pesquisa da máscara da fonte de recursos!", vbExclamation)
               Exit Function
            End If

            vntMascaraFonteRec = rs("dsMascaraFR").Value()
            rs.Close()
            ' Start 1 with count -1 replaces every occurrence, not just the first.
            strMascaraFonteRec = Replace(vntMascaraFonteRec, "9", "#", 1, -1, CompareMethod.Text)
            funRetornaMascaraFonteRecurso = strMascaraFonteRec
         Else
            funRetornaMascaraFonteRecurso = ""
         End If

      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Function

   ''' <summary>
   ''' Performs the same lookup as funRetornaMascaraFonteRecurso but for the application/detail code
   ''' mask, with the same empty-string results for early years and failures.
   ''' </summary>
   Public Function funRetornaMascaracdAplicacao(ByVal parExercicio As Short) As String

      Dim rs As DAORecordset
      Dim strSql As String
      Dim strMascaraFixo As String = ""
      Dim vntMascaraFixo As String

      funRetornaMascaracdAplicacao = ""

      Try

         If parExercicio >= 2013 Then
            strSql = "SELECT TOP 1" & _
                     "   dsMascaraDFFixo," & _
                     "   dsMascaraDFVariavel " & _
                     " FROM" & _
                     "   (SELECT" & _
                     "      dtvigencia," & _
                     "      dsMascaraDFFixo," & _
                     "      dsMascaraDFVariavel " & _
                     "    FROM" & _
                     "      PARAMETROSPPA" & _
                     "    WHERE  YEAR (dtvigencia) <= " & CType(parExercicio, String) & ") AS ParametrosCdAplicacao" & _
                     " ORDER  BY" & _
                     "   dtVigencia DESC "

            If Not supCreateRecordset(strSql, dbOpenSnapshot, Nothing, _
                                    glbDatabasePAODBC, TipoRecordset.Abertura, glbPlataforma, rs) Then Exit Function

            If rs.EOF Then
               rs.Close()
               supSMsgBox("Erro na pesquisa da máscara do código de aplicação/detalhamento!", vbExclamation)
               Exit Function
            End If

            'Montando a máscara com fixo + ponto + variável.
            strMascaraFixo = Trim(CType(rs("dsMascaraDFFixo").Value, String))
            ' The variable part is appended only when glbUsaAudesp is set. For example, fixed
            ' "999" and variable "9999" give "###.####", while without the flag only "###" is
            ' returned. Only the fixed part is trimmed.
            If glbUsaAudesp Then
               strMascaraFixo = strMascaraFixo & "." & rs("dsMascaraDFVariavel").Value
            End If

            strMascaraFixo = Replace(CType(strMascaraFixo, String), "9", "#", 1, -1, CompareMethod.Text)
            rs.Close()
            funRetornaMascaracdAplicacao = CType(strMascaraFixo, String)
         Else
            funRetornaMascaracdAplicacao = ""
         End If

      Catch Ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Function

   'carrega saldo mes do cronograma Financeiro
   Public Sub subMontaSaldoCronograma(ByVal parcdDespesa)

      ' Loads into glfListaSaldoCronograma the schedule balance rows matching the expense's
      ' managing unit, funding source, application, expense group and ledger account. It also
      ' filters on the organ, unit and department fields chosen by glbidUtilizaCronograma. The
      ' year test uses glbdtMovimento, not a parameter. On any early exit the list stays empty,
      ' which funBuscaSaldoCronograma reads as a zero balance.
      Dim rs As DAORecordset
      Dim shrcdUnidadeGestora As Short
      Dim sqlstr As String
      Dim inrcdFonteRecurso As Integer
      Dim shrcdGrupoDespesa As Short
      Dim inrcdAplicacao As Integer
      Dim intcdContaContabil As Integer
    

      Try
         ' The untyped argument goes through CStr and Val, so a non-numeric value becomes 0 and
         ' simply finds no expense.
         Dim dblcdDespesa As Double = Val(CStr(parcdDespesa))

         ' Both the rows and the field definitions are cleared, so the list is empty if any step
         ' below exits early.
         glfListaSaldoCronograma.DeleteAll()
         glfListaSaldoCronograma.DeleteFields()

         ' These module fields are reset so that a previous expense's organ, unit or department
         ' cannot carry into the filter when the current mode leaves some of them unset.
         loccdOrgaoCronograma = 0
         loccdUnidadeCronograma = 0
         loccdDepartamentoCronograma = 0

         ' Reads a default managing unit, the first by institution type and then by code. It is
         ' overwritten on every path that reaches the balance query, since each such path reads
         ' cdUnidadeGestora from the expense row.
         sqlstr = "SELECT TOP 1 cdUnidadeGestora " & _
                  "FROM UnidadeGestora " & _
                  "ORDER BY idTipoInstituicao, cdUnidadeGestora"
         If Not supCreateRecordset(sqlstr, dbOpenSnapshot, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Abertura, locPlataformaCP, rs) Then
            Exit Sub
         End If

         If Not rs.EOF Then
            shrcdUnidadeGestora = rs("cdUnidadeGestora").Value
         End If
         rs.Close()

         If Year(glbdtMovimento) >= 2013 Then
            sqlstr = "SELECT * FROM DATAVIEW_Despesa WHERE cdDespesa = " & dblcdDespesa
         Else
            sqlstr = "SELECT * FROM Despesa WHERE cdDespesa = " & dblcdDespesa
         End If

         If Not supCreateRecordset(sqlstr, dbOpenSnapshot, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Abertura, locPlataformaCP, rs) Then
            Exit Sub
         End If

         If rs.EOF Then
            rs.Close()
            'Procura Desdobramento 
            If Year(glbdtMovimento) >= 2013 Then
               ' From 2013 the view is searched by cdDespesa and TOP 1 takes the first match;
               ' before that, the secondary table is searched by the secondary code.
               sqlstr = "SELECT TOP 1 cdDespesa as cdDespesaSecundaria, * FROM DATAVIEW_DESPESA_DESPESASECUNDARIA WHERE cdDespesa = " & dblcdDespesa
            Else
               sqlstr = "SELECT * FROM DespesaSecundaria WHERE cdDespesaSecundaria = " & dblcdDespesa
            End If
            If Not supCreateRecordset(sqlstr, dbOpenSnapshot, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Abertura, locPlataformaCP, rs) Then
               Exit Sub
            End If
            If rs.EOF Then
               rs.Close()
               supSMsgBox("Despesa não cadastrada na Contabilidade!", vbExclamation)
               Exit Sub
            Else
               'Carrega cadas vars da despesaSecundaria  
               shrcdUnidadeGestora = rs("cdUnidadeGestora").Value
               If Year(glbdtMovimento) >= 2013 Then
                  shrcdGrupoDespesa = funRetornaNivel(rs("cdNaturezaDespesa").Value, 2)
               Else
                  shrcdGrupoDespesa = rs("cdCategoriaNivel2").Value
               End If
               inrcdFonteRecurso = rs("cdFonteRecurso").Value
               inrcdAplicacao = rs("cdAplicacao").Value
               ' How many organisational keys are read depends on the schedule mode: organ only,
               ' organ and unit, or organ, unit and department. Any other mode leaves all three at
               ' 0.
               If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                  loccdOrgaoCronograma = rs("cdOrgao").Value
               ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                  loccdOrgaoCronograma = rs("cdOrgao").Value
                  loccdUnidadeCronograma = rs("cdunidade").Value
               ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                  loccdOrgaoCronograma = rs("cdOrgao").Value
                  loccdUnidadeCronograma = rs("cdunidade").Value
                  loccdDepartamentoCronograma = rs("cddepartamento").Value
               End If
            End If
         Else
            'Verifica Desdobramento
            sqlstr = "SELECT TOP 1 * FROM DespesaSecundaria WHERE cdDespesa = " & dblcdDespesa
            ' This check uses glbSnapShot rather than rs, so the expense row in rs stays readable
            ' for the fields loaded in the Else branch. rs is closed only after that.
            If Not supCreateRecordset(sqlstr, dbOpenSnapshot, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Abertura, locPlataformaCP) Then
               Exit Sub
            End If
            ' A primary expense that already has secondary rows is not used directly; the message
            ' asks for the expenses to be imported again.
            If Not glbSnapShot.EOF Then
               glbSnapShot.Close()
               rs.Close()
               supSMsgBox("Despesa Desdobrada na Contabilidade, deverão ser importadas a Despesas da Contabilidade novamente!", vbExclamation)
               Exit Sub
            Else
               glbSnapShot.Close()
               'Carrega cada vars da despesa
               shrcdUnidadeGestora = rs("cdUnidadeGestora").Value
               If Year(glbdtMovimento) >= 2013 Then
                  shrcdGrupoDespesa = funRetornaNivel(rs("cdNaturezaDespesa").Value, 2)
               Else
                  shrcdGrupoDespesa = rs("cdCategoriaNivel2").Value
               End If
               inrcdFonteRecurso = rs("cdFonteRecurso").Value
               inrcdAplicacao = rs("cdAplicacao").Value
               If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
                  loccdOrgaoCronograma = rs("cdOrgao").Value
               ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
                  loccdOrgaoCronograma = rs("cdOrgao").Value
                  loccdUnidadeCronograma = rs("cdunidade").Value
               ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
                  loccdOrgaoCronograma = rs("cdOrgao").Value
                  loccdUnidadeCronograma = rs("cdunidade").Value
                  loccdDepartamentoCronograma = rs("cddepartamento").Value
               End If
            End If
            rs.Close()
         End If

         'Pesquisa Conta Contabil
         sqlstr = funMontaSqlContaCronograma()

         ' Only the first account row is used. With no row, intcdContaContabil stays 0 and enters
         ' the filter as 0.
         If Not supCreateRecordset(sqlstr, dbOpenSnapshot, glbDatabasePA, glbDatabasePAODBC, TipoRecordset.Abertura, locPlataformaCP, rs) Then
            Exit Sub
         End If

         If Not rs.EOF Then
            intcdContaContabil = rs("cdContaContabil").Value
         End If
         rs.Close()

         'Carrega Saldo Cronograma
         If Year(glbdtMovimento) >= 2013 Then
            sqlstr = "SELECT * "
            sqlstr = sqlstr & " FROM DATAVIEW_SALDO_CRONOGRAMA_DESEMBOLSO"
         Else
            sqlstr = "SELECT * "
            sqlstr = sqlstr & " FROM SaldoCronograma"
         End If
         ' Each key is concatenated straight into the filter, so the organisational conditions
         ' mirror the fields filled above for the same glbidUtilizaCronograma mode.
         sqlstr = sqlstr & " WHERE cdUnidadeGestora = " & shrcdUnidadeGestora
         'CRONOGRAMA
         If glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgao Then
            sqlstr = sqlstr & " AND cdOrgao = " & loccdOrgaoCronograma
         ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidade Then
            sqlstr = sqlstr & " AND cdOrgao = " & loccdOrgaoCronograma
            sqlstr = sqlstr & " AND cdUnidade = " & loccdUnidadeCronograma
         ElseIf glbidUtilizaCronograma = enuidUtilizaCronograma.enuUsaCronogramaOrgaoUnidadeDepartamento Then
            sqlstr = sqlstr & " AND cdOrgao = " & loccdOrgaoCronograma
            sqlstr = sqlstr & " AND cdUnidade = " & loccdUnidadeCronograma
            sqlstr = sqlstr & " AND cdDepartamento = " & loccdDepartamentoCronograma
         End If
         sqlstr = sqlstr & " AND cdFonteRecurso = " & inrcdFonteRecurso
         sqlstr = sqlstr & " AND cdAplicacao = " & inrcdAplicacao
         sqlstr = sqlstr & " AND cdGrupoDespesa = " & shrcdGrupoDespesa
         sqlstr = sqlstr & " AND cdcontacontabil = " & intcdContaContabil
         ' Rows come sorted by schedule month and then by movement month. funBuscaSaldoCronograma
         ' walks every row, so this order does not change its sum.
         sqlstr = sqlstr & " ORDER BY dtMesCronograma,dtMesMovimento"
         If Not supCreateRecordset(sqlstr, dbOpenSnapshot, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Abertura, locPlataformaCP, rs) Then
            Exit Sub
         End If

         glfListaSaldoCronograma.LoadFromRecordset(rs, False)

         rs.Close()


      Catch ex As Exception
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Sub


   ''' <summary>
   ''' Sums balances from the list filled by subMontaSaldoCronograma, so that call must come first
   ''' for the same expense. An empty list returns 0.
   ''' </summary>
   Public Function funBuscaSaldoCronograma(ByVal parcdDespesa, _
                                             ByVal parDtMesMovimento, _
                                             ByVal parDtMesCronograma, _
                                             ByVal parOpcaoMesCronograma, _
                                             ByVal parOpcaoMesMovimento) As Decimal

      Try

         Dim vlcontrole As Boolean = False
         Dim vlcredito As Boolean = False

         funBuscaSaldoCronograma = 0

         If glfListaSaldoCronograma.Count = 0 Then Exit Function

         ' Month 0 is read as 12, so with option 0 it covers the whole year.
         If parDtMesCronograma = 0 Then
            parDtMesCronograma = 12
         End If

         glfListaSaldoCronograma.MoveFirst()

         While Not glfListaSaldoCronograma.EOF

            vlcontrole = False

            ' Option 0 takes the months up to and including the target, option 2 the months after
            ' it, and any other value the target month alone. For example, with rows for months 1,
            ' 2 and 3 holding 100, 50 and 30, a target of 2 gives 150, 30 and 50 respectively.
            If parOpcaoMesCronograma = 0 Then
               If glfListaSaldoCronograma.FieldByName("dtMesCronograma").AsInteger <= parDtMesCronograma Then
                  vlcontrole = True
               End If
            ElseIf parOpcaoMesCronograma = 2 Then ' mes maior
               If glfListaSaldoCronograma.FieldByName("dtMesCronograma").AsInteger > parDtMesCronograma Then
                  vlcontrole = True
               End If
            Else ' mes igual
               If glfListaSaldoCronograma.FieldByName("dtMesCronograma").AsInteger = parDtMesCronograma Then
                  vlcontrole = True
               End If
            End If


            If vlcontrole = True Then

               ' From 2013 each row carries a ready balance. Before that, the balance is debit
               ' minus credit; for example, 200 debit and 80 credit add 120.
               If Year(glbdtMovimento) >= 2013 Then
                  funBuscaSaldoCronograma = funBuscaSaldoCronograma + glfListaSaldoCronograma.FieldByName("vlSaldo").AsCurrency
               Else
                  funBuscaSaldoCronograma = funBuscaSaldoCronograma + glfListaSaldoCronograma.FieldByName("vlDebito").AsCurrency - glfListaSaldoCronograma.FieldByName("vlCredito").AsCurrency
               End If
            End If

            glfListaSaldoCronograma.MoveNext()

         End While
      Catch Ex As Exception
         ' On error, the message is shown and the partial sum reached so far is returned.
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
      End Try

   End Function

   ''' <summary>
   ''' Ira retornar o parâmetro SQL para consultas no CP, pois, de acordo com o estado e o ano de vigência, a cdTipoProcesso possui codificações diferentes.
   ''' </summary>
   ''' <param name="pardtAnoProcesso">Data especificada do processo.</param>
   ''' <param name="parNrProcesso">Número do processo utilizado.</param>
   ''' <param name="parTipoProcesso">Código do processo utilizado no GARMETIX LC.</param>
   ''' <returns>SQL parametrizado.</returns>
   Public Function funGetSQLTipoProcessoLicitatorioCP(ByVal pardtAnoProcesso As Short,
                                                      ByVal parNrProcesso As Integer,
                                                      ByVal parTipoProcesso As Short) As String

      ' Maps the procurement process type and year to the code used in the accounting database.
      Dim intCodTipoProcessoCP As Short

      intCodTipoProcessoCP = funTipoProcessoLicitatorioCP(pardtAnoProcesso, parNrProcesso, parTipoProcesso, 0, 0)

      ' Only for RS with the Prego code does the fragment widen to an IN list that also accepts
      ' ConcorrenciaRS; every other case is an exact match. The text has no leading AND, so
      ' callers add the connector themselves.
      If glbPrefeitura.sgUF = "RS" AndAlso intCodTipoProcessoCP = enuTipoProcessoCP.Prego Then
         Return String.Format("cdTipoProcesso in ({0},{1})", CInt(enuTipoProcessoCP.ConcorrenciaRS), CInt(enuTipoProcessoCP.Prego))
      Else
         Return String.Format("cdTipoProcesso={0}", intCodTipoProcessoCP)
      End If

   End Function

End Module
