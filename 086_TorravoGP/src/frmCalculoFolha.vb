' Runs payroll calculations for one calculation type. Form_Load picks the type from glcSQLCalculo,
' and TrataHabilitacaoCalculo loads that type's HabilitacaoCalculo row for the competence month
' into labels and shared globals. The "Calcula" button first rebuilds the parameter container,
' then asks CalculoInterrompido whether a stored interrupted run must be resumed or abandoned, and
' only then calls cmdCalcula_Click. For Folha, cmdCalcula_Click runs the pecúnia de licença prêmio
' pass before the main InicioCalculo call. The steps share module globals such as GlcTipoCalculo,
' glcDataCalculo, glcSQL and glcSqHabilitacao, so each step must populate or restore them before
' the next reads them. File number 1 (Critica.txt) stays open for output while a calculation runs
' and is closed before VerificaCriticas.
Option Explicit On

Imports VBLibrary
Imports VBLibrary.Events
Imports SULibrary
Imports SUControls

Imports GP.Comum

Imports GP.Dominio
Imports GP.DAO

Imports GPForms
Imports Enums

Partial Public Class frmCalculoFolha

   ''' <summary>
   ''' Employee selection shared by the selection screen, every InicioCalculo call and the Consulta
   ''' Ficha hand-off. subVerificaCalculoLicencaPecunia replaces its matrícula list for a while and
   ''' restores it from a copy.
   ''' </summary>
   Dim dadosSelecaoFuncionario As Seleciona
   Dim locDataBaseSegurancaODBC As DAODatabase
   ''' <summary>
   ''' Recordset reused by several routines. Each query overwrites the previous one, so a value must
   ''' be read before the next query runs.
   ''' </summary>
   Dim snpWork As DAORecordset

   ''' <summary>
   ''' True while cmdCalcula_Click is running. A second click on Calcula or Seleciona during a run
   ''' then returns at once. It is cleared at the encerraCalculoFolha label on both the normal and
   ''' the cancelled path.
   ''' </summary>
   Dim locProcessando As Short
   ''' <summary>
   ''' Holds GlcTipoCalculo as it was before the stored security string is parsed.
   ''' CalculoInterrompido compares it with the parsed type to tell a resumable run of the same type
   ''' from a run of another type.
   ''' </summary>
   Dim locTipoCalculo As Short
   Dim locSegurancaVerbaAlocada As Short
   ''' <summary>
   ''' Calculation type fixed by Form_Load from glcSQLCalculo: Folha, FolhaAdiantamento or
   ''' FolhaComplementar. It keys the TipoCalculo and HabilitacaoCalculo queries and chooses the
   ''' ficha type for Consulta Ficha.
   ''' </summary>
   Dim locCalculo As Short
   Dim locStringADD As String
   ''' <summary>
   ''' Copy of glcDataCalculo taken before the pecúnia pass, which reuses glcDataCalculo as
   ''' per-employee scratch. It is used to restore the date and is passed on as
   ''' dtCalculoParcelaPecuniaLicenaPremio.
   ''' </summary>
   Dim GlfDataCalculo As String

   ''' <summary>
   ''' Parameter container passed to every InicioCalculo call. Its flags record whether the pecúnia
   ''' pass is running, has run, was cancelled, or must ignore contract movement.
   ''' subGeraContainerParametrosCalculo rebuilds it before each Calcula.
   ''' </summary>
   Dim GlfParametrosPecuniaLicencaPremio As clsContainer

   ''' <summary>
   ''' Untyped flag read through CBool in the Paint handler. While it is true, the first paint
   ''' clears it and runs BloquearCalculo once.
   ''' </summary>
   Private carregandoForm
   ''' <summary>
   ''' Set by BloquearCalculo when VerificaCalculoFechado reports the Folha closed. After a Calcula,
   ''' the total-calculation checkbox stays disabled while this is true.
   ''' </summary>
   Private calculoTotalFechado As Boolean

   <System.Diagnostics.DebuggerNonUserCode()> _
   Protected Overrides Sub InitializeComponents()
      MyBase.ObjectIsInitializing = True
      InitializeComponent()
      Label1 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label1_002, Label1_001, Label1_000})
      MyBase.ObjectIsInitializing = False
   End Sub

   ''' <summary>
   ''' Returns True whenever the caller must not go on to cmdCalcula_Click. That covers a stored run
   ''' that was resumed, declined or refused because another type is running, and a failed
   ''' multi-user lock. Returns False only when Verifica_Seguranca_Calculo returns an empty string.
   ''' The returned value is '@'-separated: tipo, sequência, data de cálculo, SQL, data início, data
   ''' fim, opção. Each Mid/InStr pair takes one field off the front.
   ''' </summary>
   Public Function CalculoInterrompido(ByVal dadosSelecaoFuncionario As Seleciona) As Short

      CalculoInterrompido = False
      ' Saved before the parse overwrites GlcTipoCalculo; the comparison further down needs the
      ' old value.
      locTipoCalculo = GlcTipoCalculo
      glcSQLCalculo = Verifica_Seguranca_Calculo(dadosSelecaoFuncionario)
      If glcSQLCalculo <> "" Then
         CalculoInterrompido = True
         ' For a stored string beginning "9@2@", this pair sets GlcTipoCalculo to 9 and leaves
         ' "2@..." for the sequence field. The option field must also end in '@'. Otherwise InStr
         ' returns 0, Mid gets a negative length, and an error is raised.
         GlcTipoCalculo = CShort(Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1))
         glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
         glcSqHabilitacao = CShort(Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1))
         glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
         glcDataCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
         glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
         glcSQL = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
         glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
         glcDtInicioCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
         glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
         glcDtFimCalculo = Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1)
         glcSQLCalculo = Mid(glcSQLCalculo, InStr(glcSQLCalculo, "@") + 1)
         GlcOpcaoCalculo = CShort(Mid(glcSQLCalculo, 1, InStr(glcSQLCalculo, "@") - 1))
         ' While a pending run is being handled, Calcula and Seleciona stay disabled; the branches
         ' below re-enable them only when the user declines to resume.
         sbbButtonBar.ButtonEnabled("Calcula") = False
         sbbButtonBar.ButtonEnabled("Seleciona") = False
         cmdCancela.Enabled = True
         lblSequencia.Caption = CStr(glcSqHabilitacao)
         lblDataReferencia.Caption = VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0)
         '--
         If InStr(Me.Caption, "(Consulta)") = 0 Then
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
                If Not CalculoMultiusuarioFecha(-1) Then
                    supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção em Tabelas de Cálculo!", vbExclamation + vbOKOnly)
                    supFechaForm()
                    Exit Function
                End If
            Else
                If Not CalculoMultiusuarioFecha(0) Then
                    supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção em Tabelas de Cálculo!", vbExclamation + vbOKOnly)
                    Exit Function
                End If
            End If
         End If
         '--
         CalculoInterrompido = False
         ' Same type as before: offer to continue the stored run. Any other type means a different
         ' calculation is in progress, and the form closes.
         If locTipoCalculo = GlcTipoCalculo Then
            If supFMsgBox("O último processo de Cálculo foi Interrompido. Deseja continuá-lo? ", vbYesNo + vbQuestion, 0) = vbYes Then
               ' Opening file 1 in Output mode truncates Critica.txt. The resumed run writes its
               ' critiques there until the file is closed.
               VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
               optSimulada.Enabled = False
               optLiquidoAdto.Enabled = False
               optMensal.Enabled = False
               cmdCancela.Enabled = True
               ' For type 9, restores the option button from the stored option: 1 Mensal, 2
               ' Líquido Adto, 3 Simulada. This is the same mapping the opt*_Click handlers write
               ' into GlcOpcaoCalculo.
               If GlcTipoCalculo = 9 Then
                  If GlcOpcaoCalculo = 1 Then
                     optMensal.Value = True
                  ElseIf GlcOpcaoCalculo = 2 Then
                     optLiquidoAdto.Value = True
                  ElseIf GlcOpcaoCalculo = 3 Then
                     optSimulada.Value = True
                  End If
               End If
               ' Resuming passes "N" and declining passes "S". Both paths then update
               ' HabilitacaoCalculo with "C".
               Atualiza_Seguranca_Calculo("N", dadosSelecaoFuncionario)
               AtualizaHabilitacaoCalculo("C", " ")
               locTabelaWorkCalculo = "Funcionario"
               ' Resumed runs pass "I" as the first argument. New runs elsewhere in this form pass
               ' "N".
               InicioCalculo("I", Me, GlcOpcaoCalculo, 0, dadosSelecaoFuncionario, GlfParametrosPecuniaLicencaPremio, False, False, Nothing, Nothing, 0)
               ' Clears the remainder left by the parse once the resumed run has finished.
               glcSQLCalculo = ""
               VB6FileMethods.FileClose6(1)
               VerificaCriticas(lblTipoCalculo.Caption, lblSequencia.Caption, lblDataReferencia.Caption, "")
               CalculoInterrompido = True
            Else
               ' Declining a type-10 run closes the form. Any other type re-enables the buttons
               ' but still returns True, so the same click does not start a new calculation.
               Atualiza_Seguranca_Calculo("S", dadosSelecaoFuncionario)
               AtualizaHabilitacaoCalculo("C", " ")
               VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
               If GlcTipoCalculo = 10 Then
                  CalculoInterrompido = True
                  supFechaForm()
                  Exit Function
               End If
               sbbButtonBar.ButtonEnabled("Calcula") = True
               sbbButtonBar.ButtonEnabled("Seleciona") = True
               cmdCancela.Enabled = True
               CalculoInterrompido = True
               Exit Function
            End If
         Else
            ' A run of another type is in progress: the message names it through the TipoCalculo
            ' description, and the form closes.
            supSMsgBox("O cálculo (" & BuscaDescricao("TipoCalculo", CStr(GlcTipoCalculo), "cdTipoCalculo", "dsTipoCalculo", "") & ") está em andamento!", vbExclamation + vbOKOnly)
            CalculoInterrompido = True
            supFechaForm()
            Exit Function
         End If
         '--Muitas vezes o calculo eh interrompido bruscamente, e acaba nao zerando o campo inCalculoMultiusuario
         If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
             If InStr(Me.Caption, "(Consulta)") = 0 Then
                 CalculoMultiusuarioAbre()
             End If
         End If
      End If
   End Function

   Sub subVerificaCalculoLicencaPecunia()

      Dim snpFuncionario As DAORecordset
      ' Copy of the original selection. The grouping below switches the filter to "M" and rewrites
      ' SelecaoMatricula, and the copy is put back at the end.
      Dim auxSelecaoFuncionario As New Seleciona(dadosSelecaoFuncionario)
      Dim locFuncionarioLicencaPremio As New clsContainer
      Dim auxDataCalculoParcelaPecunia As String = ""
      Dim locverificaMovimentoContrato As String = ""
      Dim auxIndice As Short
      Dim auxIncluiMatricula As Short


      ' Clears the flags from any earlier pass. The final block sets inProcessou only if at least
      ' one group was calculated.
      GlfParametrosPecuniaLicencaPremio.Fields("inProcessouParcelaPecuniaLicenaPremio").AsInteger = False
      GlfParametrosPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = False
      GlfParametrosPecuniaLicencaPremio.Fields("dtCalculoParcelaPecuniaLicenaPremio").AsString = ""
      glbSQL = "Select * from Funcionario inner Join HIST_TEMPO_SERVICO_PARCELA on "
      glbSQL = glbSQL & " HIST_TEMPO_SERVICO_PARCELA.CD_MATRICULA = Funcionario.cdMatricula"
      glbSQL = glbSQL & " and HIST_TEMPO_SERVICO_PARCELA.SQ_CONTRATO = Funcionario.sqContrato"
      glbSQL = glbSQL & " and IN_SITUACAO in('S', 'I') "
      ' Date literal in #mm/dd/yyyy# form. The funSQLSelecao filter is appended as-is after the
      ' WHERE condition here, while the calls further down drop its first four characters with
      ' Mid(…, 5).
      glbSQL = glbSQL & " where HIST_TEMPO_SERVICO_PARCELA.DT_COMPETENCIA = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
      supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSQL_2, glbPlataforma, snpFuncionario)

      ' The message is informational only; the loop below runs either way and does nothing on an
      ' empty recordset.
      If snpFuncionario.RecordCount > 0 Then

         supSMsgBox("Cálculo das Parcelas Pecúnia de Licença Prêmio, em seguida o Cálculo da Folha Mensal.", vbInformation)

      End If
      ' Records the current competence before glcDataCalculo is reused as scratch in the loop.
      GlfParametrosPecuniaLicencaPremio.Fields("dtCalculoAtualPecuniaLicencaPremio").AsString = glcDataCalculo

      ' Defines the container's fields with zero values. The loop then calls Insert before filling
      ' each employee's values.
      locFuncionarioLicencaPremio.Fields("cdMatricula").AsInteger = 0
      locFuncionarioLicencaPremio.Fields("sqContrato").AsInteger = 0
      locFuncionarioLicencaPremio.Fields("dtCalculo").AsDate = #12/30/1899#
      locFuncionarioLicencaPremio.Fields("inNaoMovimentoContrato").AsInteger = 0

      Do While Not snpFuncionario.EOF


         'Faz o calculo da Licença Prêmio do ultimo cálculo até a data de hoje
         glbSQL = "Select coalesce(MIN(DT_COMPETENCIA),0) as DT_COMPETENCIA from HIST_TEMPO_SERVICO_PARCELA"
         glbSQL = glbSQL & " WHERE CD_MATRICULA = " & snpFuncionario![cdMatricula].Value
         glbSQL = glbSQL & "   and SQ_CONTRATO = " & snpFuncionario![sqContrato].Value
         glbSQL = glbSQL & "   and IN_SITUACAO <> 'U'"
         supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSQL_2, glbPlataforma, snpWork)
         If Not snpWork.EOF Then
            glcDataCalculo = snpWork![DT_COMPETENCIA].Value
         End If
         snpWork.Close()

         locverificaMovimentoContrato = funVerificaMovimentoContrato(snpFuncionario![cdMatricula].Value, snpFuncionario![sqContrato].Value, glbDtRef, snpFuncionario![CD_FAIXA].Value, _
                                                                          snpFuncionario![DT_INICIO_PERIODO].Value, snpFuncionario![DT_INICIO_CONCESSAO].Value)
         ' A result beginning with "99/99/9999" carries the date to use in its last ten
         ' characters. That date replaces the earliest competence, and the row is flagged to
         ' ignore contract movement.
         If Mid(locverificaMovimentoContrato, 1, 10) = "99/99/9999" Then
            glcDataCalculo = Microsoft.VisualBasic.Right(locverificaMovimentoContrato, 10)
            locFuncionarioLicencaPremio.Fields("inNaoMovimentoContrato").AsInteger = True
         End If

         ' Insert first, then fill, so each employee's key and date land on the new row.
         locFuncionarioLicencaPremio.Insert()
         locFuncionarioLicencaPremio.Fields("cdMatricula").AsInteger = snpFuncionario![cdMatricula].Value
         locFuncionarioLicencaPremio.Fields("sqContrato").AsInteger = snpFuncionario![sqContrato].Value
         locFuncionarioLicencaPremio.Fields("dtCalculo").AsDate = glcDataCalculo
         snpFuncionario.MoveNext()

      Loop
      snpFuncionario.Close()


      ' Sorting by date puts employees with the same date next to each other, so the second loop
      ' can build one group per date.
      locFuncionarioLicencaPremio.OrderBy("dtCalculo")
      locFuncionarioLicencaPremio.MoveFirst()
      ' The first date opens the first group. The filter becomes "M" (matrícula list), and the
      ' list is cut down to slot 0, which the scan below skips.
      If Not locFuncionarioLicencaPremio.EOF Then
         auxDataCalculoParcelaPecunia = CStr(locFuncionarioLicencaPremio.Fields("dtCalculo").AsDate)
         dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M"
         ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)
      End If

      Do While Not locFuncionarioLicencaPremio.EOF

         ' When the date changes, the group built so far is calculated for the previous date, and
         ' the current row starts a new group. With rows dated A, A, B: two matrículas go into the
         ' list; on the B row InicioCalculo runs for A; the list is reset and B's employee added.
         ' The block after the loop then runs B.
         If CDate(auxDataCalculoParcelaPecunia) <> locFuncionarioLicencaPremio.Fields("dtCalculo").AsDate Then

            glcDataCalculo = auxDataCalculoParcelaPecunia
            glcDtInicioCalculo = glcDataCalculo
            ' Adding one month and subtracting a day gives the last day of the month for a date on
            ' the 1st. The 1st of a 31-day month gives the 31st.
            glcDtFimCalculo = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo))
            ' Every pecúnia run uses sequence 2; the main Folha run may set its own sequence
            ' afterwards.
            glcSqHabilitacao = 2

            GlfParametrosPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = True
            GlfParametrosPecuniaLicencaPremio.Fields("dtCalculoPecuniaLicencaPremio").AsString = glcDataCalculo
            GlfParametrosPecuniaLicencaPremio.Fields("inNaoConsideraMovimentoContrato").AsInteger = locFuncionarioLicencaPremio.Fields("inNaoMovimentoContrato").AsInteger

            '-Select dos funcionarios
            glcSQL = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
            ' Keeps the filter from its fifth character on, the same trimming used before the main
            ' calculation.
            glcSQL = "" & Mid(glcSQL, 5)


            Call InicioCalculo("N", Me, 0, 0, dadosSelecaoFuncionario, GlfParametrosPecuniaLicencaPremio, False, False, Nothing, Nothing, 0)
            ' Yields so that the UI repaints and a Cancela click can be processed between groups.
            VB6Methods.DoEvents6()
            auxDataCalculoParcelaPecunia = locFuncionarioLicencaPremio.Fields("dtCalculo").AsDate
            ReDim dadosSelecaoFuncionario.SelecaoMatricula(0)
         End If
         ' Adds the matrícula/contrato pair only if it is not already in the group, so duplicate
         ' rows produce one entry. The scan starts at 1 because slot 0 is never filled.
         auxIncluiMatricula = True
         For auxIndice = 1 To VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)
            If locFuncionarioLicencaPremio.Fields("cdMatricula").AsInteger = CInt(dadosSelecaoFuncionario.SelecaoMatricula(auxIndice).cdMatricula) And _
               locFuncionarioLicencaPremio.Fields("sqContrato").AsInteger = CShort(dadosSelecaoFuncionario.SelecaoMatricula(auxIndice).Sqcontrato) Then
               auxIncluiMatricula = False
            End If
         Next auxIndice
         If auxIncluiMatricula Then

            ReDim Preserve dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) + 1)
            dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).cdMatricula = locFuncionarioLicencaPremio.Fields("cdMatricula").AsInteger
            dadosSelecaoFuncionario.SelecaoMatricula(VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1)).Sqcontrato = locFuncionarioLicencaPremio.Fields("sqContrato").AsInteger

         End If
         locFuncionarioLicencaPremio.MoveNext()
      Loop


      ' Calculates the last open group. If no employee qualified, the list has only slot 0 and the
      ' date is still "", so nothing runs.
      If VB6ArrayMethods.UBound6(dadosSelecaoFuncionario.SelecaoMatricula, 1) > 0 And VB6Methods.IsDate6(auxDataCalculoParcelaPecunia) Then

         glcDataCalculo = auxDataCalculoParcelaPecunia
         glcDtInicioCalculo = glcDataCalculo
         glcDtFimCalculo = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo))
         glcSqHabilitacao = 2

         GlfParametrosPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = True
         GlfParametrosPecuniaLicencaPremio.Fields("dtCalculoPecuniaLicencaPremio").AsString = glcDataCalculo


         '-Select dos funcionarios
         glcSQL = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
         glcSQL = "" & Mid(glcSQL, 5)


         Call InicioCalculo("N", Me, 0, 0, dadosSelecaoFuncionario, GlfParametrosPecuniaLicencaPremio, False, False, Nothing, Nothing, 0)
         VB6Methods.DoEvents6()
      End If

      ' Restores the caller's selection from the copy taken at entry.
      dadosSelecaoFuncionario = New Seleciona(auxSelecaoFuncionario)
      GlfParametrosPecuniaLicencaPremio.Fields("dtCalculoPecuniaLicencaPremio").AsString = ""
      ' A True inCalculo flag means at least one group was calculated. The pass is marked as
      ' processed and the in-progress flag is cleared for the main Folha run.
      If GlfParametrosPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger <> False Then
         GlfParametrosPecuniaLicencaPremio.Fields("inProcessouParcelaPecuniaLicenaPremio").AsInteger = True
         GlfParametrosPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = False
      End If

   End Sub

    Private Sub ChkCalculoTotal_Leave() Handles ChkCalculoTotal.Leave
        Try
            supValidaCampo(ChkCalculoTotal)
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

   ''' <summary>
   ''' Dispatches button-bar events by caption. Calcula reloads the habilitação, copies the checkbox
   ''' into GlcinCalculoTotal, checks execution security, rebuilds the parameters, and then starts a
   ''' calculation only if CalculoInterrompido did not already handle one.
   ''' </summary>
   Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
      Try
         Select Case parEvento
            Case "Seleciona"
               ' After the selection changes its dates, TrataHabilitacaoCalculo reloads the
               ' habilitação for the new competence month.
               cmdSeleciona_Click()
               TrataHabilitacaoCalculo()
            Case "Calcula"
                ' Refreshed before each calculation so that the shared globals match the current
                ' selection.
                TrataHabilitacaoCalculo()
                ChkCalculoTotal.Enabled = False
                If ChkCalculoTotal.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    GlcinCalculoTotal = True
                Else
                    GlcinCalculoTotal = False
                End If
                ' A True result blocks the run. The checkbox disabled above is re-enabled before
                ' leaving.
                If VerificaSegurancaExecucaoCalculo() Then
                    ChkCalculoTotal.Enabled = True
                    Exit Sub
                End If
                'Gera container que serão usados para passar os parametros independentes (independe de tipo/opção do cálculo)
                'Paramentros que são utilizados em todos os calculos e todas as formas de calculos. 
                'Servem para controlar a ordem de execução para evitar erro ao executar processos entre sí.
                subGeraContainerParametrosCalculo()

                If Not CalculoInterrompido(dadosSelecaoFuncionario) Then
                    Call cmdCalcula_Click()
                End If
               'Verifica se calculo total está fechado, para não permitir calculo de pecunia
               'caso o cálculo periodico esteja bloqueado completamente.
               ChkCalculoTotal.Enabled = Not calculoTotalFechado
            ' Closes this form, then opens the financial record screen with the same selection.
            ' The ficha type is mapped case by case from locCalculo.
            Case "Consulta Ficha"
               supFechaForm()
               Dim tpCalc As TipoCalculo
               Select Case locCalculo
                  Case TipoCalculo.Folha
                     tpCalc = TipoCalculo.Folha
                  Case TipoCalculo.FolhaAdiantamento
                     tpCalc = TipoCalculo.FolhaAdiantamento
                  Case TipoCalculo.FolhaComplementar
                     tpCalc = TipoCalculo.FolhaComplementar
               End Select


               frmFichaFinanceira.Show(False, True, tpCalc, dadosSelecaoFuncionario)
         End Select
      Catch objException As Exception
         ' Any error here is shown translated and closes the form.
         supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
         supFechaForm()
      End Try
   End Sub

   ''' <summary>
   ''' Validates the competence month, takes the multi-user lock, opens Critica.txt and prepares the
   ''' work table. For Folha it runs the pecúnia pass first, then restores the saved type and date
   ''' and calls InicioCalculo. Every path after the lock passes through encerraCalculoFolha, which
   ''' closes the file, shows critiques and releases the lock.
   ''' </summary>
   Private Sub cmdCalcula_Click()

      Try
         '#Adicionado para evitar duplo clique no botão processar
         If locProcessando Then Exit Sub
         sbbButtonBar.ButtonEnabled("Consulta Ficha") = False
         'Caso no aplicativo anteriormente foi gerado consulta fixa, essa é apaga...
         DeletaTabelaConsultaFichaFinanceira()

         'Botao Processa
         Select Case glcSQLCalculo
            Case "Folha"
               glbFichaFinanceirainModulo = "Folha"
            Case "Adiantamento"
               glbFichaFinanceirainModulo = "Adiantamento"
            Case "Complementar"
               glbFichaFinanceirainModulo = "Complementar"
         End Select

         ' Both sides are formatted "mm/yyyy", so only the month and year of the selection's end
         ' date must equal the competence shown in the label.
         If VB6Methods.Format6(lblDataReferencia.Caption, "mm/yyyy", 0, 0) <> VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) Then
            supSMsgBox("Data não pode ser diferente de " & VB6Methods.Format6(lblDataReferencia.Caption, "mm/yyyy", 0, 0) & "!", vbExclamation)
            supVoltaCampo(sbbButtonBar)
            Exit Sub
         End If

         ' Same lock rule as in CalculoInterrompido: -1 for a matrícula filter, 0 otherwise,
         ' skipped in query mode.
         If InStr(Me.Caption, "(Consulta)") = 0 Then
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "M" Then
               If Not CalculoMultiusuarioFecha(-1) Then
                  supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção em Tabelas de Cálculo!", vbExclamation + vbOKOnly)
                  Exit Sub
               End If
            Else
               If Not CalculoMultiusuarioFecha(0) Then
                  supSMsgBox("Existe Cálculo Coletivo em andamento ou manutenção em Tabelas de Cálculo!", vbExclamation + vbOKOnly)
                  Exit Sub
               End If
            End If
         End If

         pnlFuncionario.Caption = "Inicializando"
         supLogAtualizacao(sbbButtonBar.Menu, "ALT Cálculo-Tipo:" & Trim(lblTipoCalculo.Caption) & " ;Sequência:" & Trim(lblSequencia.Caption) & " ;Data:" & Trim(lblDataReferencia.Caption))
         ' Set before any long-running work so that the early-exit guard at the top blocks
         ' re-entry.
         locProcessando = True
         ' Closes any file 1 left open, then reopens Critica.txt in Output mode, which truncates
         ' it for this run.
         Call VB6FileMethods.FileClose6(1)
         Call VB6FileMethods.FileOpen6(1, RetornaDiretorioEmpresa() & "\Critica.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
         dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
         Dim auxTipoCalculo As Short
         locTabelaWorkCalculo = "Funcionario"

         ' A retroactive type-10 run for a month other than glbDtRef, and not the "sem ficha no
         ' mês" case, reads from a rebuilt WkCalculo table. The table is dropped and recreated
         ' from the selection, and locTabelaWorkCalculo names it for the calculation.
         If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) And GlcTipoCalculo = 10 And Not glcCalculoRetroativoSemFichaMes Then
            locTabelaWorkCalculo = "WkCalculo"
            glbSQL = "Drop Table " & locTabelaWorkCalculo
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSQL_4_DROP_Table, glbPlataforma)
            subTabWorkFuncionarioCriacao(locTabelaWorkCalculo, dadosSelecaoFuncionario, False, True, False)
         End If
         'Parametro GlcOpcaoCalculo esta declarado no modCalculo
         auxTipoCalculo = GlcTipoCalculo
         ' The pecúnia pass overwrites GlcTipoCalculo and glcDataCalculo, so both are saved here
         ' and restored right after it.
         GlfDataCalculo = glcDataCalculo
         If GlcTipoCalculo = TipoCalculo.Folha Then

            subVerificaCalculoLicencaPecunia()
            'Caso usuararios tenha cancelado o calculo das parcelas de Pecunia, o calculo da folha nao eh feito...
            If GlfParametrosPecuniaLicencaPremio.Fields("inCancelouCalculoPecuniaLicenaPremio").AsInteger Then
               ' The jump still reaches the shared cleanup at encerraCalculoFolha, so the file is
               ' closed and the lock released even though the Folha itself is skipped.
               GoTo encerraCalculoFolha
            End If

         End If

         GlcTipoCalculo = auxTipoCalculo
         glcDataCalculo = GlfDataCalculo

         'Como a linha abaixo é executava dentro da rotina do calculo, tinha o problema 
         '         que para data de Cálculo Retroativo, ela era executada uma primeira no select da 
         '         Folha Mensal (que é o calculo principal) e era carregado as variaveis que eram 
         '         utilizados no proximo SELECT, nele os funcionarios demitidos no mês são removidos
         '         para a tabela WKCALCULO, desta maneira, funcionarios demitidos no mês não são ca-
         '         calculados, o sql da funSQLSeleção, carrega variaveis e a unica influenciada neste 
         '         caso é a variavel glcDataCalculoEsperada, que guarda uma data posterior, da data de 
         '         fechamento da folha (não da DataBase), ela é utilizado como argumento na funcao 
         '         funVerificaMovimentoContrato, que verifica a data de demissão, encerramento do perio-
         '         do e fim da concessao. Ela pode nunca mais ser nula, pois eh carrega e nunca retorna 
         '         nada. Em sbbButtonBar_OutrosEventos tentei fazer uma alteração para ela ser nula 
         '         (NÃO RETIRAR), estar alteração causa erro no Cálculo disparado no ConsultaFicha.
         '         Acho que de alguma forma o erro segura a variavel em BANCOVERBAALOCADA.DAO.VB.
         glcSQL = funSQLSelecao("Funcionario", dadosSelecaoFuncionario)
         ' Keeps the filter from its fifth character on, matching the trimming used in the pecúnia
         ' runs.
         glcSQL = "" & Mid(glcSQL, 5)
         ' Cleared so that a Cancela from an earlier run cannot stop this one; cmdCancela_Click
         ' sets it during the run.
         locCancelaCalculo = False
         glcDtInicioCalculo = glcDataCalculo
         ' The period runs from glcDataCalculo to the last day of its month: add a month, subtract
         ' a day.
         glcDtFimCalculo = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glcDataCalculo))
         ' For Folha at the reference month the sequence is forced to 1. Other cases keep the
         ' sequence loaded by TrataHabilitacaoCalculo.
         If GlcTipoCalculo = TipoCalculo.Folha And VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0) = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Then
            glcSqHabilitacao = 1
         End If
         ' Passes the original competence, saved before the pecúnia pass, to the main calculation.
         GlfParametrosPecuniaLicencaPremio.Fields("dtCalculoParcelaPecuniaLicenaPremio").AsString = GlfDataCalculo
         Call InicioCalculo("N", Me, GlcOpcaoCalculo, 0, dadosSelecaoFuncionario, GlfParametrosPecuniaLicencaPremio, False, False, Nothing, Nothing, 0)

encerraCalculoFolha:
         ' Every path after the lock reaches this point, both normal completion and a cancelled
         ' pecúnia pass.
         locProcessando = False
         Call VB6FileMethods.FileClose6(1)
         VerificaCriticas(lblTipoCalculo.Caption, lblSequencia.Caption, lblDataReferencia.Caption, "")
         If dadosSelecaoFuncionario.inOpcaoFiltragem.Value <> "M" Then
             If InStr(Me.Caption, "(Consulta)") = 0 Then
                 CalculoMultiusuarioAbre()
             End If
         End If
         ' Consulta Ficha is offered again only when the run left consultation data to show.
         If VerificaConsultaFichaFinanceira() Then
            sbbButtonBar.ButtonEnabled("Consulta Ficha") = True
         End If
         Me.SetFocus()
         ' Re-checks whether the Folha is closed without showing a message, and locks the controls
         ' if it is.
         BloquearCalculo(False)
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Only has an effect while a calculation yields with DoEvents. The flag stays set until
   ''' cmdCalcula_Click clears it at the start of the next run.
   ''' </summary>
   Private Sub cmdCancela_Click() Handles cmdCancela.Click

      Try
         Select Case supFMsgBox("Confirma Cancelamento?", vbYesNo + vbQuestion, 0)
            Case vbYes
               locCancelaCalculo = True
               VB6Methods.DoEvents6()
         End Select
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Configures which options the selection screen shows, opens it, and then forces inFuncao to 0
   ''' and inDemitidosMes to -1. The total-calculation checkbox is shown and checked only for type 9
   ''' when dtDe falls in glbDtRef's month and the filter is "T".
   ''' </summary>
   Private Sub cmdSeleciona_Click()

      Try
         If locProcessando Then Exit Sub
         pnlFuncionario.Visible = False
         dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
         dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
         dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
         dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
         dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
         ' The checkbox is reset and hidden first; only the type-9 check below brings it back.
         ChkCalculoTotal.Value = VBRUN.CheckBoxConstants.vbUnchecked
         ChkCalculoTotal.Visible = False
         'Chama a grade de selecao dos funcionarios
         Call frmSeleciona.Show(dadosSelecaoFuncionario)
         dadosSelecaoFuncionario.inFuncao = 0
         dadosSelecaoFuncionario.inDemitidosMes = -1
         ' Example: a selection whose dtDe is in the reference month, with filter "T", shows the
         ' checkbox checked. The same selection one month earlier leaves it hidden.
         If GlcTipoCalculo = 9 And (VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)) Then
            If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
               ChkCalculoTotal.Value = VBRUN.CheckBoxConstants.vbChecked
               ChkCalculoTotal.Visible = True
            End If
         End If
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Maps glcSQLCalculo to locCalculo, caption and module name; for any other value locCalculo
   ''' keeps its current value. Then loads the habilitação, sets the total checkbox and runs the
   ''' verba security check.
   ''' </summary>
   Private Sub Form_Load()

      Try
         supCentralizaForm(Me)
         glcPeriodoDtRefDe = ""
         glcPeriodoPontoAte = ""
         Select Case glcSQLCalculo
            Case "Folha"
               HelpContextID = "830000"
               locCalculo = TipoCalculo.Folha
               Caption = "Cálculo da Folha"
               glbFichaFinanceirainModulo = "Folha"

            Case "Adiantamento"
               locCalculo = TipoCalculo.FolhaAdiantamento
               Caption = "Cálculo Adiantamento"
               glbFichaFinanceirainModulo = "Adiantamento"

            Case "Complementar"
               locCalculo = TipoCalculo.FolhaComplementar
               Caption = "Cálculo Complementar e Retroativo"
               glbFichaFinanceirainModulo = "Complementar"

         End Select
         '--
         lstComplementar.Clear()
         ' An empty dtDe makes TrataHabilitacaoCalculo fall back to glbDtRef, or to the month
         ' before it for type 10.
         dadosSelecaoFuncionario.dtDe = ""
         ajustaPropriedadesPadrao(Me)
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
         ' The list of complementary habilitações is stretched across the whole form width.
         lstComplementar.Left = 1
         lstComplementar.Width = Width
         Call TrataHabilitacaoCalculo()
         ChkCalculoTotal.Value = VBRUN.CheckBoxConstants.vbUnchecked
         ChkCalculoTotal.Visible = False
         ' Same checkbox rule as after a selection, but without the month comparison, since dtDe
         ' has just been set by TrataHabilitacaoCalculo.
         If GlcTipoCalculo = 9 Then
             If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                 ChkCalculoTotal.Value = VBRUN.CheckBoxConstants.vbChecked
                 ChkCalculoTotal.Visible = True
             End If
         End If

         Call SegurancaVerbaCalculoVerifica(Me)

         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
         Exit Sub

      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Creates a fresh container on every Calcula, so flags left by an earlier run such as
   ''' inProcessou or inCancelou do not carry over.
   ''' </summary>
   Sub subGeraContainerParametrosCalculo()
      GlfParametrosPecuniaLicencaPremio = New clsContainer
      'Informa que o calculo de pecunia de licença premio está em execução...
      GlfParametrosPecuniaLicencaPremio.Fields("inCalculoParcelaPecuniaLicenaPremio").AsInteger = False
      GlfParametrosPecuniaLicencaPremio.Fields("dtCalculoPecuniaLicencaPremio").AsString = ""
      GlfParametrosPecuniaLicencaPremio.Fields("dtCalculoAtualPecuniaLicencaPremio").AsString = ""
      GlfParametrosPecuniaLicencaPremio.Fields("inProcessouParcelaPecuniaLicenaPremio").AsInteger = False
      GlfParametrosPecuniaLicencaPremio.Fields("inCancelouCalculoPecuniaLicenaPremio").AsInteger = False
      GlfParametrosPecuniaLicencaPremio.Fields("inNaoConsideraMovimentoContrato").AsInteger = False
   End Sub

   Private Sub Form_Unload(ByRef Cancel As Short)

      Try
         ' Clears the module name when the form unloads.
         glbFichaFinanceirainModulo = ""
         VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   ''' <summary>
   ''' Picks a type-10 habilitação from the list by fixed columns. Characters 2–8 hold the month as
   ''' "mm/yyyy", and characters 13–15 hold the sequence. Blank, "Selecione", separator and "Data
   ''' Ref." header lines are ignored.
   ''' </summary>
   Private Sub lstComplementar_DblClick() Handles lstComplementar.DblClick
      Dim AuxSqHabilitacao As Short
      Dim auxDtCompetencia = Nothing

      Try

         If lstComplementar.List(lstComplementar.ListIndex) = "" Then
            Exit Sub
         End If

         If InStr(lstComplementar.List(lstComplementar.ListIndex), "Selecione") > 0 Then
            Exit Sub
         End If

         If InStr(lstComplementar.List(lstComplementar.ListIndex), "---------") > 0 Then
            Exit Sub
         End If

         If InStr(lstComplementar.List(lstComplementar.ListIndex), "Data Ref.") > 0 Then
            Exit Sub
         End If

         ' For a line whose characters 2–8 read "mm/yyyy" and 13–15 read "  3", the sequence
         ' becomes 3 and the competence "01/mm/yyyy". The sequence text is converted implicitly to
         ' Short.
         AuxSqHabilitacao = Mid(lstComplementar.List(lstComplementar.ListIndex), 13, 3)
         auxDtCompetencia = "01/" & Mid(lstComplementar.List(lstComplementar.ListIndex), 2, 7)

         glbSQL = "SELECT * FROM HabilitacaoCalculo, TipoCalculo"
         glbSQL = glbSQL & " WHERE HabilitacaoCalculo.inSituacao <> 'E'"
         glbSQL = glbSQL & "  AND HabilitacaoCalculo.tpCalculo = TipoCalculo.cdTipoCalculo"
         glbSQL = glbSQL & "  AND HabilitacaoCalculo.tpCalculo = " & "10"
         glbSQL = glbSQL & "  AND HabilitacaoCalculo.sqHabilitacao = " & AuxSqHabilitacao
         glbSQL = glbSQL & "  AND HabilitacaoCalculo.dtCompetencia = #" & VB6Methods.Format6(auxDtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
         glbSQL = glbSQL & " ORDER BY dtCompetencia"

         ' If the query fails, the method leaves without hiding the list, so the user can pick
         ' again.
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSQL_2, glbPlataforma, snpWork) Then
            Exit Sub
         End If

         If Not snpWork.EOF Then
            lblTipoCalculo.Caption = snpWork("dsTipoCalculo").Value
            lblSequencia.Caption = snpWork("sqHabilitacao").Value
            lblDataReferencia.Caption = VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/yyyy", 0, 0)

            ' dtDe and dtAte are both set to the last day of the competence month, which is what
            ' cmdCalcula_Click compares against the label.
            dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, snpWork("DtCompetencia").Value)), "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = dadosSelecaoFuncionario.dtDe
            GlcTipoCalculo = snpWork("cdTipoCalculo").Value
            glcSqHabilitacao = snpWork("sqHabilitacao").Value
            glcDataCalculo = snpWork("DtCompetencia").Value
            ' Clearing glcSQLCalculo leaves no leftover value in it when the next Calcula runs.
            glcSQLCalculo = ""
            sbbButtonBar.ButtonEnabled("Calcula") = True
            sbbButtonBar.ButtonEnabled("Seleciona") = True
         End If

         lstComplementar.Visible = False
         Exit Sub
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub optLiquidoAdto_Click() Handles optLiquidoAdto.Click
      Try
         ' Option 2, Líquido Adto, matching the value restored by CalculoInterrompido.
         GlcOpcaoCalculo = 2
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub optMensal_Click() Handles optMensal.Click
      Try
         ' Option 1, Mensal, the default TrataHabilitacaoCalculo selects for type 9.
         GlcOpcaoCalculo = 1
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try
   End Sub

   Private Sub optSimulada_Click() Handles optSimulada.Click
      Try
         ' Option 3, Simulada.
         GlcOpcaoCalculo = 3
      Catch objException As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub
   '-
   Private Sub TrataHabilitacaoCalculo()

      ' Reads the TipoCalculo description for locCalculo and the HabilitacaoCalculo row (situação
      ' not 'E') for the competence month. It then sets the labels, option buttons, button states
      ' and the globals GlcTipoCalculo, glcSqHabilitacao, glcSqRetroativa and glcDataCalculo.
      ' Without a row it falls through to Habilitacao, which disables Calcula and zeroes those
      ' globals.
      Dim strTipoCalculo As String = " "
      Dim cdParametrosFolhaComp

      '-Esconde as opcoes de calculo liquido/bruto simulado
      optSimulada.Visible = False
      ' All options and labels are reset first, so a later reload does not keep captions from the
      ' previous type.
      optLiquidoAdto.Visible = False
      optMensal.Visible = False
      lblOpcaoCalculo.Caption = " "
      lblEncargos.Caption = " "
      lblFolha.Caption = " "
      lblTipoCalculo.Caption = " "
      glbSQL = "SELECT * FROM TipoCalculo "
      glbSQL = glbSQL & " WHERE cdTipoCalculo = " & locCalculo
      ' This call passes no recordset, so its result is read from glbSnapShot.
      If supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, tpSQL_2, glbPlataforma) = True Then
         If glbSnapShot.EOF Then
            lblTipoCalculo.Caption = "Tipo de Cálculo " & locCalculo & " Invalido"
         Else
            strTipoCalculo = glbSnapShot("dsTipoCalculo").Value
            glbSnapShot.Close()
            glbSQL = "SELECT * FROM HabilitacaoCalculo"
            glbSQL = glbSQL & " WHERE HabilitacaoCalculo.inSituacao <> 'E'"
            ' The competence is the 1st of dtDe's month when dtDe is a valid date. Otherwise type
            ' 10 uses the month before glbDtRef and every other type uses glbDtRef itself.
            If VB6Methods.IsDate6(dadosSelecaoFuncionario.dtDe) Then
               glcDataCalculo = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            Else
               If locCalculo = 10 Then
                  ' With glbDtRef in some month, a type-10 load on an empty selection looks up the
                  ' habilitação of the previous month.
                  glcDataCalculo = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "dd/mm/yyyy", 0, 0)
               Else
                  glcDataCalculo = glbDtRef
               End If
            End If

            glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND tpCalculo = " & locCalculo
            glbSQL = glbSQL & " ORDER BY dtCompetencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSQL_2, glbPlataforma, snpWork) Then Exit Sub
            If Not snpWork.EOF Then
               'Caso esteja enviando o tipo cálculo diferente da Folha Mensal, esconde o frame "Parametrização da Folha.."
               If Not (GlcTipoCalculo = 9 And VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)) Then
                  'Se for folha não esconde o frame, validação acima não estava executando
                  If InStr(Me.Caption, "Complementar") > 0 Then
                     frmComplementar.Visible = True
                  End If
               End If
               ' The stored competence replaces the computed one, and the selection dates become
               ' the last day of that month.
               glcDataCalculo = snpWork("DtCompetencia").Value
               lblDataReferencia.Caption = VB6Methods.Format6(snpWork("DtCompetencia").Value, "mm/yyyy", 0, 0)
               lblTipoCalculo.Caption = strTipoCalculo
               dadosSelecaoFuncionario.dtDe = VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, snpWork("DtCompetencia").Value)), "dd/mm/yyyy", 0, 0)
               dadosSelecaoFuncionario.dtAte = dadosSelecaoFuncionario.dtDe
               ' Monthly Folha: the result, líquido adto and simulated options become available,
               ' with Mensal chosen when none is set.
               If locCalculo = 9 Then
                  frmComplementar.Visible = False
                  GlcTipoCalculo = locCalculo
                  glcSqHabilitacao = snpWork("sqHabilitacao").Value
                  glcSqRetroativa = snpWork("sqHabilitacao").Value
                  optSimulada.Visible = True
                  optLiquidoAdto.Visible = True
                  optMensal.Visible = True
                  sbbButtonBar.ButtonEnabled("Calcula") = True
                  sbbButtonBar.ButtonEnabled("Seleciona") = True
                  If (Not optMensal.Value) And (Not optSimulada.Value) And (Not optLiquidoAdto.Value) Then
                     optMensal.Value = True
                  End If
               End If

               ' Reset on each load; only parameter code 1 below sets it.
               glcCalculoRetroativoSemFichaMes = False
               ' Complementary type: cdParametrosFolhaComp picks the kind of run. Code 1 switches
               ' to Folha with the "sem ficha" flag and option 1. Codes 2, 3, 4 and 6 keep type 10
               ' with options 2, 1, 3 and 6. Any other code jumps to Habilitacao, where the
               ' pre-filled caption skips the "Falta" message but Calcula is still disabled.
               If locCalculo = 10 Then
                  frmComplementar.Visible = True
                  optSimulada.Visible = False
                  optLiquidoAdto.Visible = False
                  optMensal.Visible = False
                  lblSequencia.Caption = snpWork("sqHabilitacao").Value
                  glcSqRetroativa = snpWork("sqHabilitacao").Value
                  glcSqHabilitacao = snpWork("sqHabilitacao").Value
                  cdParametrosFolhaComp = snpWork("cdParametrosFolhaComp").Value
                  Select Case cdParametrosFolhaComp
                     Case 1 'Folha Retroativa sem Ficha no mes
                        lblOpcaoCalculo.Caption = "Calcular Folha Retroativa para Funcionários sem Ficha de Folha no mês"
                        glcCalculoRetroativoSemFichaMes = True
                        GlcTipoCalculo = TipoCalculo.Folha
                        GlcOpcaoCalculo = 1
                        glcSqRetroativa = snpWork("sqHabilitacao").Value
                     Case 2 'Salario Retroativo
                        lblOpcaoCalculo.Caption = "Salário Retroativo"
                        GlcOpcaoCalculo = 2
                        GlcTipoCalculo = 10
                     Case 3 'Salario + % Indicador Econômico
                        lblOpcaoCalculo.Caption = "Salário + % Indicador Econômico " & VB6Methods.Format6(snpWork("cdIndEconomico").Value, "000", 0, 0) & " - " & BuscaDescricao("IndicadorEconomico", snpWork("cdIndEconomico").Value, "cdIndicador", "dsIndicador", "")
                        GlcOpcaoCalculo = 1
                        GlcTipoCalculo = 10
                     Case 4 'Movimento Variável
                        lblOpcaoCalculo.Caption = "Somente Movimento Variável"
                        GlcOpcaoCalculo = 3
                        GlcTipoCalculo = 10
                     Case 6 'Somente Encargos Patronais
                        lblOpcaoCalculo.Caption = "Calcular Somente Encargos Patronais"
                        GlcOpcaoCalculo = 6
                        GlcTipoCalculo = 10
                     Case Else
                        lblTipoCalculo.Caption = "Faltam parâmetros da " & strTipoCalculo & " para a data selecionada"
                        GoTo Habilitacao
                  End Select
                  ' inSituacaoEncargosComp equal to 1 means "with encargos"; any other value means
                  ' "without", stored as 1 or 0 in glcCalculoRetroativoEncargos.
                  If snpWork("inSituacaoEncargosComp").Value = 1 Then
                     lblEncargos.Caption = "Com encargos"
                     glcCalculoRetroativoEncargos = 1
                  Else
                     lblEncargos.Caption = "Sem encargos"
                     glcCalculoRetroativoEncargos = 0
                  End If

                  If snpWork("inTransitaFolhaComp").Value Then
                     glcinTransitaFolhaComp = True
                     lblFolha.Caption = "Transitar na Folha Mensal"
                  Else
                     glcinTransitaFolhaComp = False
                  End If

                  ' The flags add " - "-separated phrases to lblFolha in a fixed order.
                  If snpWork("inPagaCompJuntoFolha").Value Then
                     If Trim(lblFolha.Caption) <> "" Then lblFolha.Caption = lblFolha.Caption & " - "
                     lblFolha.Caption = lblFolha.Caption & "Pagar complemento junto na Folha"
                  End If
                  If snpWork("inPagaDifCompAcumulada").Value Then
                     If Trim(lblFolha.Caption) <> "" Then lblFolha.Caption = lblFolha.Caption & " - "
                     lblFolha.Caption = lblFolha.Caption & "Pagar a diferença complementar acumulada"
                  End If
                  '-Mostra as opcoes de calculo liquido/bruto simulado
                  optSimulada.Visible = True
                  optLiquidoAdto.Visible = True
                  optMensal.Visible = True
                  ' The options are shown but disabled here, because the parameter code above has
                  ' already chosen GlcOpcaoCalculo.
                  optSimulada.Enabled = False
                  optLiquidoAdto.Enabled = False
                  optMensal.Enabled = False
                  sbbButtonBar.ButtonEnabled("Calcula") = True
                  sbbButtonBar.ButtonEnabled("Seleciona") = True


               Else
                  ' Runs for every type except 10, including type 9 after its own block. The row's
                  ' sequence becomes both glcSqHabilitacao and glcSqRetroativa.
                  GlcTipoCalculo = locCalculo
                  glcSqHabilitacao = snpWork("sqHabilitacao").Value
                  glcSqRetroativa = snpWork("sqHabilitacao").Value
                  sbbButtonBar.ButtonEnabled("Calcula") = True
                  sbbButtonBar.ButtonEnabled("Seleciona") = True
                  frmComplementar.Visible = False

               End If
               ' Type 8 takes its type and sequence straight from the row.
               If locCalculo = 8 Then
                  GlcTipoCalculo = locCalculo
                  glcSqHabilitacao = snpWork("sqHabilitacao").Value
               End If
               ' The sequence label shows glcSqRetroativa, which every successful branch has set
               ' from the row.
               lblSequencia.Caption = CStr(glcSqRetroativa)
               glcSQLCalculo = ""
               ' Success skips the failure block and only closes the recordset.
               GoTo Edita
            End If
         End If '-dos EOF
' Reached when no habilitação row exists for the month, or when the parameter code is unknown.
Habilitacao:
         lblDataReferencia.Caption = VB6Methods.Format6(glcDataCalculo, "mm/yyyy", 0, 0)
         ' A caption of " " means no message has been set yet; the initial reset left it that way.
         If lblTipoCalculo.Caption = " " Then
            ' Formatting as "yyyy/mm" puts the year first, so the string comparison follows
            ' calendar order: a type-9 competence in an earlier month than glbDtRef is reported as
            ' an invalid retroactive date.
            If locCalculo = 9 And (VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) < VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0)) Then
               lblTipoCalculo.Caption = "Data Retroativa Inválida para Cálculo " & strTipoCalculo
            Else
               '-Caso nao exista o tipo de calculo escolhido no periodo, mostra um aviso
               lblTipoCalculo.Caption = "Falta Habilitação da " & strTipoCalculo & " para data selecionada"
               frmComplementar.Visible = False
            End If
         End If
         lblSequencia.Caption = ""
         sbbButtonBar.ButtonEnabled("Calcula") = False
         sbbButtonBar.ButtonEnabled("Seleciona") = True
         ' Zeroing the globals keeps a later Calcula from using the type, sequence or date of a
         ' habilitação that was not found.
         GlcTipoCalculo = 0
         glcSqHabilitacao = 0
         glcDataCalculo = ""
         glcSQLCalculo = ""
Edita:
         ' Both the success and the failure paths close the recordset here.
         snpWork.Close()
      End If
   End Sub

   Private Sub frmCalculoFolha_Paint()
      ' Runs BloquearCalculo on the first paint only, while the untyped flag is true.
      If CBool(carregandoForm) Then
         carregandoForm = False
         BloquearCalculo()
      End If
   End Sub

   ''' <summary>
   ''' Checks whether the Folha is closed, but only when no interrupted run is recorded. If it is
   ''' closed, every calculation control is disabled and calculoTotalFechado is set. Like
   ''' CalculoInterrompido, it overwrites locTipoCalculo and glcSQLCalculo with fresh values.
   ''' </summary>
   Private Sub BloquearCalculo(Optional exibirMensagem As Boolean = True)

      locTipoCalculo = GlcTipoCalculo
      glcSQLCalculo = Verifica_Seguranca_Calculo(dadosSelecaoFuncionario)
      If glcSQLCalculo = "" Then
         If VerificaCalculoFechado(exibirMensagem, TipoCalculo.Folha) Then
            calculoTotalFechado = True
            frmComplementar.Enabled = False
            sbbButtonBar.ButtonEnabled("Calcula") = False
            sbbButtonBar.ButtonEnabled("Seleciona") = False
            ChkCalculoTotal.Enabled = False
            optMensal.Enabled = False
            optSimulada.Enabled = False
            optLiquidoAdto.Enabled = False
         Else
            calculoTotalFechado = False
         End If
      End If
   End Sub


End Class
