' Imports SULibrary
Imports SULibrary
Imports VBLibrary

Partial Module modCONTABIL

  ''' <summary>
  ''' Splits each retention line of the table named by PTabela into several lines, one per local
  ''' earning that funds it, and reports what cannot be funded. PTipoIntegracao picks the VariavelN
  ''' table and filters VerbaRetencao. The method does this in order: it tags rows with their
  ''' classification from VariavelN and creates a scratch table. Then, for each retention code and
  ''' accounting sequence, it builds a balance per local and earning from the incidence earnings. It
  ''' drains those balances against each employee's retention rows, which it has first marked -1.
  ''' The funded portions are written back and the -1 originals are deleted. Shortfalls go to a
  ''' report, which gets a cause-analysis appendix when anything was printed.
  ''' </summary>
  Public Sub ProcessaVerbasRetencaoFicha(PTipoIntegracao, PTabela)

    Dim snpBase As DAORecordset
    Dim snpVerbas As DAORecordset

    Dim ContProcessada As Integer
    Dim DtCompetencia As String
    Dim tpCalculo As Short

    Dim cdVerbas As String
    Dim cdVerbaRetencao As String

    Dim cdLinhaAux As String

    Dim Matricula As Integer
    Dim Contrato As Short
    Dim cdVerba As Short

    Dim cdVerbaContabil As Short
    Dim VerbaRetencao As Double

    Dim vlVerbaMaior As Double

    Dim IniciouRelatorio As Short
    Dim GerouRelatorio As Short

    Dim sequenciaTbEmiteCQ As Short

    Dim qtRegistrosMesReferencia As Integer

    ' Balance table for the current retention. Index 0 is never filled, so real entries run from 1
    ' to UBound, and vlSaldo is shared by every employee processed for that retention.
    Dim tbValorVerba() As TypValorVerba
    ' Name of the scratch table used to rewrite one row at a time. It is made unique per run from
    ' the timer, user code and user number, and it is dropped at the end.
    Dim WorkFichaW As String

    Dim cdLinha As String

    ' Retention codes with their accounting sequence, limited to those whose code is not itself
    ' listed in VariavelN. Each row drives one pass of the main loop below.
    glbSQL = "Select cdVerbaRetencao,nrSequenciaIndicadorContabil from VerbaRetencao"
    glbSQL &= " where cdTipoIntegracao =" & PTipoIntegracao
    glbSQL &= " and cdVerbaRetencao not in "
    glbSQL &= " (Select Variavel" & PTipoIntegracao & ".cdVerba" & " from Variavel" & PTipoIntegracao
    glbSQL &= " where Variavel" & PTipoIntegracao & ".cdVerba = VerbaRetencao.cdVerbaRetencao) "
    glbSQL &= " group by cdVerbaRetencao,nrSequenciaIndicadorContabil"

    ' On any query failure the method just returns, leaving whatever was already changed in place.
    ' The same applies to every later supCreateRecordset check.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpBase) Then Exit Sub

    If snpBase.EOF Then
      snpBase.Close()
      Exit Sub
    End If

    'Adiciona o Campo na Tabela de RTR
    cdLinha = Space(132)
    ' A failing ALTER is not treated as an error. The code only goes on to refresh the DAO table
    ' definitions when the column was added and the platform is 1.
    glbSQL = "ALTER TABLE " & PTabela & " ADD cdTipoClass TEXT(2)"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
    Else
      If glbPlataforma = 1 Then
        glbDataBaseEmpresa.TableDefs.Refresh()
      Else
        'Rotina não foi feita para o ADO
      End If
    End If

    'Preenche o Campo na Tabela de RTR
    glbSQL = "Select distinct cdVerba, cdTipoClassificacao from Variavel" & PTipoIntegracao

    ' Copies each earning's classification from VariavelN onto the cdTipoClass column that was
    ' just added, one UPDATE per distinct earning and classification pair.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

    Do While glbSnapShot.EOF = False

      glbSQL = "Update " & PTabela
      ' The classification is written quoted, matching the TEXT(2) column type.
      glbSQL &= " set cdTipoClass = '" & glbSnapShot("CdTipoClassificacao").Value & "'"
      glbSQL &= " where cdVerba =" & glbSnapShot("cdVerba").Value

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

      glbSnapShot.MoveNext()

    Loop

    glbSnapShot.Close()

    'Cria Tabela Work para Contexto de Pagamento
    WorkFichaW = "WorkFichaW" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0) & glbCdUsuario & glbNrUsuario

    ' Creates the scratch table with PTabela's columns. The filter cdMatricula = -1 is meant to
    ' match no employee, so only the structure is needed from it.
    glbSQL = "Select Top 1 * into " & WorkFichaW & " from " & PTabela & " WITH(NOLOCK) where cdMatricula = -1"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

    ' Turns null retention codes into 0, so that -1 is the only marker the later mark, copy and
    ' delete steps look for.
    glbSQL = "Update " & PTabela
    glbSQL &= " set cdVerbaRetencao = 0 where cdVerbaRetencao is null"

    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

    ' One pass per retention code and sequence pair. Passes that find no funding earnings change
    ' nothing.
    Do While snpBase.EOF = False

      'Verifica se tem descontos Incidindo
      glbSQL = "Select * from VerbaIncidencia "
      ' Earnings classified 1 or 3 in VariavelN that have this retention among their incidences.
      ' They become the comma-terminated list cdVerbas.
      glbSQL &= " where cdIncidencia =" & snpBase("cdVerbaRetencao").Value
      glbSQL &= " and cdVerba in "
      glbSQL &= " (Select Variavel" & PTipoIntegracao & ".cdVerba" & " from Variavel" & PTipoIntegracao
      glbSQL &= " where cdTipoClassificacao in('1','3'))"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

      cdVerbas = ""
      Do While glbSnapShot.EOF = False
        cdVerbas &= glbSnapShot("cdVerba").Value & ","
        glbSnapShot.MoveNext()
      Loop

      glbSnapShot.Close()

      ' The list is only widened when at least one incidence exists. A retention with no incidence
      ' keeps an empty cdVerbas and is skipped below.
      If VB6Methods.Len6(cdVerbas) = 0 Then
      Else
        ' Adds earnings of category P or V that occur in PTabela and are classified 1 or 3 but are
        ' not already in the list. The trailing comma is cut with Mid before the list goes into IN
        ' (...).
        glbSQL = "Select distinct Verba.cdVerba from " & PTabela & ",Verba"
        glbSQL &= " where Verba.cdVerba = " & PTabela & ".cdVerba"
        glbSQL &= " and (tpCategoria = 'P' or tpCategoria = 'V')"
        glbSQL &= " and Verba.cdVerba not in(" & Mid(cdVerbas, 1, VB6Methods.Len6(cdVerbas) - 1) & ")"
        glbSQL &= " and Verba.cdVerba in "
        glbSQL &= " (Select Variavel" & PTipoIntegracao & ".cdVerba" & " from Variavel" & PTipoIntegracao
        glbSQL &= " where cdTipoClassificacao in('1','3'))"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        Do While glbSnapShot.EOF = False
          cdVerbas &= glbSnapShot("cdVerba").Value & ","
          glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()
      End If


      If VB6Methods.Len6(cdVerbas) = 0 Then
      Else

        ' Collects the cdVerba values mapped to this retention and sequence. Despite its name,
        ' cdVerbaRetencao holds these earnings codes, and they identify the rows that will be
        ' split.
        glbSQL = "Select cdVerba,cdVerbaRetencao,nrSequenciaIndicadorContabil from VerbaRetencao"
        glbSQL &= " where cdTipoIntegracao =" & PTipoIntegracao
        glbSQL &= "   and nrSequenciaIndicadorContabil = " & snpBase("nrSequenciaIndicadorContabil").Value
        glbSQL &= "   and cdVerbaRetencao = " & snpBase("cdVerbaRetencao").Value
        glbSQL &= " and cdVerbaRetencao not in "
        glbSQL &= " (Select Variavel" & PTipoIntegracao & ".cdVerba" & " from Variavel" & PTipoIntegracao
        glbSQL &= " where Variavel" & PTipoIntegracao & ".cdVerba = VerbaRetencao.cdVerbaRetencao "
        glbSQL &= " and Variavel" & PTipoIntegracao & ".nrSequenciaIndicadorContabil = VerbaRetencao.nrSequenciaIndicadorContabil) "
        glbSQL &= " group by cdVerba,cdVerbaRetencao,nrSequenciaIndicadorContabil"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        cdVerbaRetencao = ""
        Do While glbSnapShot.EOF = False

          cdVerbaRetencao &= glbSnapShot("cdVerba").Value & ","
          glbSnapShot.MoveNext()

        Loop

        glbSnapShot.Close()

        ' Distinct employee and contract pairs, used only as the total shown in the progress text.
        glbSQL = "Select distinct cdMatricula,sqContrato from " & PTabela
        glbSQL &= " where nrSequenciaIndicadorContabil = " & snpBase("nrSequenciaIndicadorContabil").Value
        glbSQL &= "   and cdVerba in (" & Mid(cdVerbaRetencao, 1, VB6Methods.Len6(cdVerbaRetencao) - 1) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

        'Verifica Quantas Matrículas/Contratos existem
        qtRegistrosMesReferencia = glbSnapShot.RecordCount

        glbSnapShot.Close()

        'Preenhe a Verba Retencao com -1 no mês que for calcular.
        glbSQL = "Select cdLocal,cdVerba,cdTipoClass,"
        ' Net amount per local, earning and classification. Rows with inretificacao 'D' are
        ' subtracted, so for example 500 plus a 'D' row of 120 gives a Total of 380.
        glbSQL &= " sum("
        glbSQL &= "    Case when inretificacao = 'D' then VLMENSAL  * (-1)"
        glbSQL &= "    Else"
        glbSQL &= "        VLMENSAL"
        glbSQL &= "    End "
        glbSQL &= " ) as Total"
        glbSQL &= " from " & PTabela
        glbSQL &= " where nrSequenciaIndicadorContabil = " & snpBase("nrSequenciaIndicadorContabil").Value
        glbSQL &= " and cdVerba in (" & Mid(cdVerbas, 1, VB6Methods.Len6(cdVerbas) - 1) & ")"
        glbSQL &= " group by cdLocal,cdVerba,cdTipoClass "

        ' The grouped result is opened through the filter database so that Filter can re-sort it
        ' below.
        If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.dbOpenTable, glbPlataforma, snpWork) Then Exit Sub

        ReDim tbValorVerba(0)

        ' Drops locals of 0 or less and orders each local's earnings by largest Total first. The
        ' draining loop walks the array in this order, so bigger balances are used before smaller
        ' ones.
        snpWork.Filter = "cdLocal > 0 order by cdLocal,cdTipoClass,Total Desc"
        glbSnapShot = snpWork.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)

        snpWork.Close()

        Do While glbSnapShot.EOF = False
          ReDim Preserve tbValorVerba(VB6ArrayMethods.UBound6(tbValorVerba, 1) + 1)

          tbValorVerba(VB6ArrayMethods.UBound6(tbValorVerba, 1)).cdLocalContabil = glbSnapShot("cdlocal").Value
          tbValorVerba(VB6ArrayMethods.UBound6(tbValorVerba, 1)).cdVerba = glbSnapShot("cdVerba").Value
          tbValorVerba(VB6ArrayMethods.UBound6(tbValorVerba, 1)).vlVerba = glbSnapShot("Total").Value
          ' vlSaldo starts at the net total and only goes down. Entries with a Total of 0 or below
          ' are never drawn from, because the loop requires vlSaldo > 0.
          tbValorVerba(VB6ArrayMethods.UBound6(tbValorVerba, 1)).vlSaldo = glbSnapShot("Total").Value

          glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()


        ' Marks the rows to be split with -1. They are copied from while marked and deleted after
        ' the pass.
        glbSQL = "Update " & PTabela
        glbSQL &= " set cdVerbaRetencao = -1"
        glbSQL &= " where nrSequenciaIndicadorContabil = " & snpBase("nrSequenciaIndicadorContabil").Value
        glbSQL &= " and cdVerba in (" & Mid(cdVerbaRetencao, 1, VB6Methods.Len6(cdVerbaRetencao) - 1) & ")"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub


        'Busca As Verbas
        glbSQL = "Select * from " & PTabela
        glbSQL &= " where nrSequenciaIndicadorContabil = " & snpBase("nrSequenciaIndicadorContabil").Value
        glbSQL &= " and cdVerba in (" & Mid(cdVerbaRetencao, 1, VB6Methods.Len6(cdVerbaRetencao) - 1) & ")"

        'Ordena por Valor desc
        glbSQL &= " order by cdMatricula,sqContrato,vlMensal Desc"

        ' Sorting by employee and contract keeps each key group together, which the grouping loop
        ' below relies on. Within a group the largest amounts come first.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, snpVerbas) Then Exit Sub

        ContProcessada = 0
        'Para Cada Registro

        Do While snpVerbas.EOF = False

          'Progresso
          ContProcessada = ContProcessada + 1

          ' Progress counts key groups against the distinct employee and contract total, so the
          ' two numbers can differ when a pair has several competences, calculation types or
          ' sqHabilitacao values.
          InstanciaProgressoCria("Processando...", 0, False,
            "Verba Retenção => " & snpBase("cdVerbaRetencao").Value _
            & " Matr. " & snpVerbas("cdMatricula").Value & "/" & snpVerbas("Sqcontrato").Value _
            & "(" & ContProcessada _
            & " de " & qtRegistrosMesReferencia & ")",
            "", "", "", False)
          VB6Methods.DoEvents6()

          'Busca Próximo.
          Matricula = snpVerbas("cdMatricula").Value
          ' These five values form the group key. The inner loop consumes rows until any of them
          ' changes.
          Contrato = snpVerbas("Sqcontrato").Value
          cdVerba = snpVerbas("cdVerba").Value
          DtCompetencia = snpVerbas("DtCompetencia").Value
          tpCalculo = snpVerbas("tpCalculo").Value
          sequenciaTbEmiteCQ = snpVerbas("sqHabilitacao").Value

          ' Each row's vlMensal is the amount to fund from balances whose cdLocal matches the
          ' row's local.
          Do While Matricula = snpVerbas("cdMatricula").Value _
            And Contrato = snpVerbas("Sqcontrato").Value _
            And DtCompetencia = snpVerbas("DtCompetencia").Value _
            And tpCalculo = snpVerbas("tpCalculo").Value _
            And sequenciaTbEmiteCQ = snpVerbas("sqHabilitacao").Value

            VerbaRetencao = snpVerbas("vlMensal").Value

            ' Example with local balances A=300 and B=200 and a row of 450: A gives 300 (remaining
            ' 150, A=0), then B gives 150 (B=50, remaining 0) and the loop stops. The result is
            ' two rows of 300 and 150.
            For cdVerbaContabil = 1 To VB6ArrayMethods.UBound6(tbValorVerba, 1)
              If tbValorVerba(cdVerbaContabil).cdLocalContabil = snpVerbas("cdlocal").Value _
                AndAlso tbValorVerba(cdVerbaContabil).vlSaldo > 0 Then

                ' CDec makes the comparison in decimal, so tiny floating-point differences do not
                ' decide whether the balance is partly or fully consumed.
                If CDec(tbValorVerba(cdVerbaContabil).vlSaldo) < CDec(VerbaRetencao) Then
                  vlVerbaMaior = tbValorVerba(cdVerbaContabil).vlSaldo
                  VerbaRetencao = VerbaRetencao - tbValorVerba(cdVerbaContabil).vlSaldo
                  ' The whole balance is used up, so it becomes zero.
                  tbValorVerba(cdVerbaContabil).vlSaldo = _
                    tbValorVerba(cdVerbaContabil).vlSaldo - tbValorVerba(cdVerbaContabil).vlSaldo
                Else
                  vlVerbaMaior = VerbaRetencao
                  tbValorVerba(cdVerbaContabil).vlSaldo = tbValorVerba(cdVerbaContabil).vlSaldo - vlVerbaMaior
                  VerbaRetencao = 0
                End If

                'Retira Valor Desta Verba

                'Apaga o Registro
                glbSQL = "Delete * from " & WorkFichaW
                glbSQL &= " where cdMatricula =" & Matricula
                glbSQL &= " and sqContrato =" & Contrato
                ' Empties the scratch table for this employee and contract, so that only the row
                ' about to be copied is reinserted.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                'Inclui O registro
                glbSQL = "Insert into " & WorkFichaW & " Select * from " & PTabela
                ' Copies the marked original row, matched on its full key including competence,
                ' calculation type, habilitation, rectification flag and project.
                glbSQL &= " where cdMatricula =" & Matricula
                glbSQL &= " and sqContrato =" & Contrato
                glbSQL &= " and cdVerba =" & snpVerbas("cdVerba").Value
                glbSQL &= " and cdVerbaRetencao = -1 "
                ' The competence is written as a #mm/dd/yyyy# date literal.
                glbSQL &= " and dtCompetencia = #" & VB6Methods.Format6(snpVerbas("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL &= " and tpCalculo = " & snpVerbas("tpCalculo").Value
                glbSQL &= " and sqHabilitacao = " & snpVerbas("sqHabilitacao").Value
                glbSQL &= " and inRetificacao = '" & snpVerbas("inRetificacao").Value & "'"
                glbSQL &= " and cdProjeto = " & snpVerbas("cdProjeto").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                glbSQL = "update " & WorkFichaW
                With tbValorVerba(cdVerbaContabil)
                  ' The copy is retagged with the funding earning's code and given only the
                  ' portion drawn from that balance.
                  glbSQL &= " set cdVerbaRetencao = " & tbValorVerba(cdVerbaContabil).cdVerba
                  glbSQL &= ", vlMensal = " & supConverteNumeroFormatoAmericano(vlVerbaMaior)
                  glbSQL &= " where cdMatricula = " & snpVerbas("cdMatricula").Value
                  glbSQL &= " and sqContrato = " & snpVerbas("Sqcontrato").Value
                  glbSQL &= " and cdVerba = " & snpVerbas("cdVerba").Value
                  glbSQL &= " and dtCompetencia = #" & VB6Methods.Format6(snpVerbas("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "#"
                  glbSQL &= " and tpCalculo = " & snpVerbas("tpCalculo").Value
                  glbSQL &= " and sqHabilitacao = " & snpVerbas("sqHabilitacao").Value
                  glbSQL &= " and inRetificacao = '" & snpVerbas("inRetificacao").Value & "'"
                  glbSQL &= " and cdProjeto = " & snpVerbas("cdProjeto").Value
                End With

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                'Reinclui o registro
                glbSQL = "Insert into " & PTabela & " Select * from " & WorkFichaW
                ' The portion goes back into PTabela as a new row, while the -1 original stays
                ' until the delete after the loop.
                glbSQL &= " where cdMatricula =" & Matricula
                glbSQL &= " and sqContrato =" & Contrato
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

                ' Once the row is fully funded, no further balances are touched.
                If VerbaRetencao = 0 Then
                  'Força a saida.
                  Exit For
                End If
              End If
            Next

            ' Any amount left means the local's balances ran out. The row is listed with its full
            ' vlMensal, not just the unfunded rest.
            If VerbaRetencao > 0 Then
              'imprime mensagem
              If Not IniciouRelatorio Then
                IniciouRelatorio = -1
                ' The report is opened only once, on the first shortfall. The header text is split
                ' into segments with <@ ... @>.
                supInicializaRelatorio(179, "<@" & BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "naEmpresa", "") & "@><@Saldo Insuficiente na Verba Retenção  @><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@Matrícula/Contr. Verba   Valor@>", Nothing)
              End If

              ' Employee, contract, earning and value are placed into the 132-character buffer
              ' cdLinha, which is reused for every printed line.
              supMontaLinha(cdLinha, snpVerbas("cdMatricula").Value, 7, "D", 1)
              supMontaLinha(cdLinha, snpVerbas("Sqcontrato").Value, 2, "D", 9)
              supMontaLinha(cdLinha, snpVerbas("cdVerba").Value, 4, "D", 17)
              supMontaLinha(cdLinha, snpVerbas("vlMensal").Value, 10, "D", 22)

              supImprimeLinha(cdLinha, "")

              GerouRelatorio = -1
            End If

            snpVerbas.MoveNext()

            ' Stops before the key comparison would read past the last record. The outer check
            ' then ends the group loop as well.
            If snpVerbas.EOF Then Exit Do
          Loop

          If snpVerbas.EOF Then Exit Do

        Loop

        snpVerbas.Close()

        'Apaga Verba Retencao -1
        glbSQL = "Delete * from " & PTabela
        ' Removes the -1 originals for this sequence, leaving only the split portions written
        ' during the pass.
        glbSQL &= " where nrSequenciaIndicadorContabil = " & snpBase("nrSequenciaIndicadorContabil").Value
        glbSQL &= "   and cdVerba in (" & Mid(cdVerbaRetencao, 1, VB6Methods.Len6(cdVerbaRetencao) - 1) & ")"
        glbSQL &= "   and cdVerbaRetencao = -1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpVerbas) Then Exit Sub

      End If

      snpBase.MoveNext()

    Loop

    snpBase.Close()

    'Dropa Tabela
    glbSQL = "Drop Table " & WorkFichaW
    ' The scratch table is dropped only after every retention has been processed.
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then Exit Sub

    InstanciaProgressoDestroi()

    ' When nothing was printed, the report is flagged as cancelled instead of being produced.
    If GerouRelatorio = 0 Then
      'Não Gerou Nada
      glbRelatorioCancelado = True
    Else

      'Verifica se possui desconto incidindo
      glbSQL = "Select distinct cdVerbaRetencao from VerbaRetencao"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

      ' The list begins as " ," plus the codes, so Mid(glbParametro, 3) below shows just the
      ' comma-separated codes.
      glbParametro = " "

      Do While glbSnapShot.EOF = False
        glbParametro &= "," & glbSnapShot("cdVerbaRetencao").Value
        glbSnapShot.MoveNext()
      Loop
      glbSnapShot.Close()

      'Verifica se não possui desconto incidindo
      glbSQL = "SELECT DISTINCT Verba.cdVerba,dsVerba"
      ' Earnings classified 1 or 3 that occur in PTabela but do not feed any retention. They are
      ' printed as the probable cause of the shortfalls.
      glbSQL &= " FROM Variavel" & PTipoIntegracao & ",Verba"
      glbSQL &= " WHERE cdTipoClassificacao In(1,3)"
      glbSQL &= " And Verba.cdVerba = Variavel" & PTipoIntegracao & ".cdVerba"
      glbSQL &= " And Verba.cdVerba Not In("
      glbSQL &= " Select VerbaIncidencia.cdVerba from VerbaRetencao,VerbaIncidencia"
      glbSQL &= " where VerbaIncidencia.cdIncidencia = cdVerbaRetencao)"
      glbSQL &= " And Verba.cdVerba In(Select distinct(cdVerba) from " & PTabela & ")"

      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then Exit Sub

      If glbSnapShot.EOF Then
      Else

        cdLinhaAux = "---------------"
        supImprimeLinha(cdLinhaAux, "")
        cdLinhaAux = "Causa Provável:"
        supImprimeLinha(cdLinhaAux, "")
        cdLinhaAux = "---------------"
        supImprimeLinha(cdLinhaAux, "")
        cdLinhaAux = "      Verbas com Seq. da Conta 1-Despesa Orçamentária e 3-Despesa Extra-Orçamentária"
        supImprimeLinha(cdLinhaAux, "")
        cdLinhaAux = "      não estão Incidindo para a(s) Verba(s) de Retenção"
        supImprimeLinha(cdLinhaAux, "")
        cdLinhaAux = "      => " & Mid(glbParametro, 3)
        supImprimeLinha(cdLinhaAux, "")
        cdLinhaAux = " "
        supImprimeLinha(cdLinhaAux, "")

        'Imprime Verbas que não incidiram
        Do While glbSnapShot.EOF = False

          ' Each earning code is padded to four digits and followed by its description.
          cdLinhaAux = "      " & VB6Methods.Format6(glbSnapShot("cdVerba").Value, "0000", 0, 0) & " - " & glbSnapShot("DsVerba").Value
          supImprimeLinha(cdLinhaAux, "")

          glbSnapShot.MoveNext()
        Loop

      End If

      glbSnapShot.Close()

    End If

    ' Closes the report in both branches, even when it was flagged as cancelled.
    supFinalizaRelatorio(Nothing)

  End Sub


End Module
