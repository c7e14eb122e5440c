' Prints a fixed-width, 132-column report of the current person's prior service-time history and
' provides helpers that copy 31-field rows between LocHistoricoTempoServico and ArrayWork(1). The
' report reads HistoricoTempoServico for glbCdPessoa. For each row it runs a second query against
' HistoricoTempoServicoContr, read through the shared glbSnapShot, to fill four yes/no columns.
' Report calls follow a fixed order: configure, initialize with a title, print lines, then
' finalize. The copy helpers share no state with the report; they only move data between the two
' arrays.
Imports SULibrary
Imports SUControls
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN

Partial Public Class clrTempoAnterior

   Inherits SUControlador


   ''' <summary>
   ''' Builds the report one text line at a time into a 132-character buffer, printing a header
   ''' block, then one group heading per matrícula/contract pair, then three lines per history row.
   ''' Any exception goes to supTrataErro.
   ''' </summary>
   Public Sub sbbButtonBar_Imprime()

      Dim snpTempoAnt As DAORecordset

      Dim varcdPessoa As String = ""
      Dim varMatricula As String = ""
      Dim varSqContrato As String = ""
      ' LinhaImpresso holds whole lines printed as they are, such as separators and the blank line
      ' before each group heading.
      Dim LinhaImpresso As String


      Try

         ' With nature index 1 selected, an empty matrícula box stops the report before any query
         ' runs. The mouse pointer is reset so the early exit does not leave the cursor busy.
         If cboNatureza.ListIndex = 1 And txtCdMatricula.Text = "" Then
            supSMsgBox("Falta informar o número da matrícula.", 48)
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
         End If

         glbSQL = "select * from HistoricoTempoServico"
         glbSQL = glbSQL & " where cdPessoa = " & glbCdPessoa

         ' Index 1 lists rows in date order only. Otherwise rows are ordered by matrícula and
         ' contract first, so rows sharing a pair come out together and the group break below
         ' prints each heading once.
         If cboNatureza.ListIndex = 1 Then
            glbSQL = glbSQL & " order by dtDe, nrSequencia"
         Else
            glbSQL = glbSQL & " order by cdMatricula,sqContrato,dtDe, nrSequencia"
         End If

         ' The recordset is returned in snpTempoAnt. This keeps it separate from glbSnapShot,
         ' which the per-row query below reuses and closes on every pass.
         If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TAbrirSnapShot, glbPlataforma, snpTempoAnt) Then Exit Sub

         ' An empty result only shows a message. The recordset is still closed further down, and
         ' the report is neither initialized nor finalized.
         If snpTempoAnt.EOF Then
            supSMsgBox("Tempo Anterior não encontrado.", 48)
         Else

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            supParametrosConfiguracaoRelatorio("C", 0, "TempA@@@.rel", -1, -1, 1)
            frmConfiguracoesRelatorio.Tag = "#PROTEGE#"

            ' The title is a run of <@...@> fields: company name, report title, reference month as
            ' mm/yyyy, and an empty fourth field. If initialization fails, the sub exits.
            If supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@Tempo Anterior@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "@>", Nothing) = False Then Exit Sub

            ' Despite its name, varcdPessoa is the 132-space line buffer. Every supMontaLinha call
            ' writes into it, and supImprimeLinha prints it.
            varcdPessoa = Space(132)
            varMatricula = ""
            varSqContrato = ""

            LinhaImpresso = String6(132, "-")
            supImprimeLinha(LinhaImpresso, "")

            ' The last two numbers of supMontaLinha are the width and starting column. The column
            ' positions used for data rows line up with the captions in these header lines.
            supMontaLinha(varcdPessoa, "Tipo de Movimento ", 55, "E", 1)
            supImprimeLinha(varcdPessoa, "")

            supMontaLinha(varcdPessoa, "Data De    Data Ate   Nr.Dias  Vinculo              Cargo                          Ag. Nocivo                Faixa Tempo Cert. Cálc.", 132, "E", 1)
            supImprimeLinha(varcdPessoa, "")

            supMontaLinha(varcdPessoa, "Empresa                         Tp. Empresa             Tp. Inscrição    Inscrição                           Tempo Serv. Remo. Atua.", 132, "E", 1)
            supImprimeLinha(varcdPessoa, "")

            LinhaImpresso = String6(132, "-")
            supImprimeLinha(LinhaImpresso, "")

            ' Setting the cancel flag leaves the loop early, but supFinalizaRelatorio is still
            ' called after it.
            Do While Not snpTempoAnt.EOF
               If glbRelatorioCancelado Then Exit Do

               ' Group break: the heading is skipped only while the row's matrícula and contract
               ' equal the last ones seen. On the first row varMatricula is "", so IsNumeric6
               ' fails and a heading is printed. Example: rows (10,1), (10,1), (10,2) print
               ' headings before the first and third rows.
               If ((snpTempoAnt("cdMatricula").Value = Val(varMatricula)) And (snpTempoAnt("sqContrato").Value = Val(varSqContrato))) And IsNumeric6(varMatricula) Then
               Else
                  varMatricula = snpTempoAnt("cdMatricula").Value
                  varSqContrato = snpTempoAnt("sqContrato").Value

                  LinhaImpresso = ""
                  supImprimeLinha(LinhaImpresso, "")

                  ' The heading shows matrícula and contract, with the contract padded to two
                  ' digits (for example 3 becomes 03), followed by the employee name taken from
                  ' the form.
                  supMontaLinha(varcdPessoa, "Matric./Cont.:" & Format6(snpTempoAnt("cdMatricula").Value, "#####0-0", 0, 0) & "/" & Format6(snpTempoAnt("sqContrato").Value, "00", 0, 0) & " Nome: " & txtNmFuncionario.Text, 132, "E", 1)
                  supImprimeLinha(varcdPessoa, "")
                  LinhaImpresso = String6(132, "-")
                  supImprimeLinha(LinhaImpresso, "")

               End If

               ' tpMovimento 1 and 2 get their own labels. Any other value adds no label before
               ' the buffer is printed.
               If snpTempoAnt("tpMovimento").Value = 1 Then
                  supMontaLinha(varcdPessoa, "Rescindidos na Empresa/Órgão", 40, "E", 1)
               ElseIf snpTempoAnt("tpMovimento").Value = 2 Then
                  supMontaLinha(varcdPessoa, "Outra Empresa/Órgão", 40, "E", 1)
               End If

               supImprimeLinha(varcdPessoa, "")

               supMontaLinha(varcdPessoa, Format6(snpTempoAnt("dtDe").Value, "dd/mm/yyyy", 0, 0), 40, "E", 1)

               ' First data line: dtDe at column 1 and dtAte at column 12, each 10 wide. NrDias is
               ' right-aligned ("D") in 6 columns from column 24.
               supMontaLinha(varcdPessoa, Format6(snpTempoAnt("dtDe").Value, "dd/mm/yyyy", 0, 0), 10, "E", 1)
               supMontaLinha(varcdPessoa, Format6(snpTempoAnt("dtAte").Value, "dd/mm/yyyy", 0, 0), 10, "E", 12)
               supMontaLinha(varcdPessoa, Format6(snpTempoAnt("NrDias").Value, "#####0", 0, 0), 6, "D", 24)
               ' The bond code is two digits plus a hyphen plus the first 17 characters of its
               ' description: 2 + 1 + 17 = 20, which exactly fills the 20-column field.
               supMontaLinha(varcdPessoa, Format6(snpTempoAnt("cdVinculoEmpregaticio").Value, "00", 0, 0) & "-" & Mid(BuscaDescricao("VinculoEmpregaticio", snpTempoAnt("cdVinculoEmpregaticio").Value, "cdVinculoEmpregaticio", "dsVinculoEmpregaticio", ""), 1, 17), 20, "E", 32)
               supMontaLinha(varcdPessoa, snpTempoAnt("nmCargo").Value, 30, "E", 53)

               ' The harmful-agent column works the same way: 2 + 1 + 20 = 23 characters in a
               ' 23-wide field starting at column 84.
               supMontaLinha(varcdPessoa, Format6(snpTempoAnt("cdAgenteNocivo").Value, "00", 0, 0) & "-" & Mid(BuscaDescricao("AgenteNocivo", snpTempoAnt("cdAgenteNocivo").Value, "cdAgenteNocivo", "dsAgenteNocivo", ""), 1, 20), 23, "E", 84)

               ' The flags for this row are looked up by the same cdPessoa, dtDe and nrSequencia.
               ' The date is written as a #mm/dd/yyyy# literal, so the month comes first
               ' regardless of the display format used elsewhere.
               glbSQL = "SELECT * FROM HistoricoTempoServicoContr"
               glbSQL = glbSQL & " WHERE cdPessoa = " & snpTempoAnt("cdPessoa").Value
               glbSQL = glbSQL & " AND dtDe = #" & Format6(snpTempoAnt("dtDe").Value, "mm/dd/yyyy", 0, 0) & "#"
               glbSQL = glbSQL & " AND nrSequencia = " & snpTempoAnt("nrSequencia").Value
               glbSQL = glbSQL & " ORDER BY dtDe, nrSequencia"

               ' Called without a recordset argument, so the result is read from glbSnapShot
               ' below. A failure here exits the whole sub mid-report.
               If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TAbrirSnapShot, glbPlataforma) Then Exit Sub

               ' The four 3-wide flags go to columns 111, 117, 123 and 129 under the Faixa, Tempo,
               ' Cert. and Cálc. captions. When no matching row exists, all four print "Não".
               If glbSnapShot.EOF = False Then
                  supMontaLinha(varcdPessoa, If(glbSnapShot!inFaixaTempo.Value = True, "Sim", "Não"), 3, "E", 111)
                  supMontaLinha(varcdPessoa, If(glbSnapShot!inTempoServico.Value = True, "Sim", "Não"), 3, "E", 117)
                  supMontaLinha(varcdPessoa, If(glbSnapShot!inRemocao.Value = True, "Sim", "Não"), 3, "E", 123)
                  supMontaLinha(varcdPessoa, If(glbSnapShot!inCalculoAtuarial.Value, "Sim", "Não"), 3, "E", 129)
               Else
                  supMontaLinha(varcdPessoa, "Não", 3, "E", 111)
                  supMontaLinha(varcdPessoa, "Não", 3, "E", 117)
                  supMontaLinha(varcdPessoa, "Não", 3, "E", 123)
                  supMontaLinha(varcdPessoa, "Não", 3, "E", 129)
               End If
               ' glbSnapShot is closed on every pass, because the next row reopens it with a new
               ' query.
               glbSnapShot.Close()

               supImprimeLinha(varcdPessoa, "")

               ' Second data line: company name in 30 columns, then company type as a two-digit
               ' code, a hyphen and its description, limited to a 20-wide field from column 33.
               supMontaLinha(varcdPessoa, snpTempoAnt("NmEmpresa").Value, 30, "E", 1)
               supMontaLinha(varcdPessoa, Format6(snpTempoAnt("cdTipoEmpresa").Value, "00", 0, 0) & "-" & BuscaDescricao("TipoEmpresa", snpTempoAnt("cdTipoEmpresa").Value, "cdTipoEmpresa", "dstipoempresa", ""), 20, "E", 33)

               ' tpInscricao 1, 2 and 3 choose the label CNPJ, CPF or CEI. Any other value leaves
               ' both the label and number columns unwritten.
               Select Case snpTempoAnt("tpInscricao").Value
                  Case 1
                     supMontaLinha(varcdPessoa, "CNPJ", 4, "E", 61)
                  Case 2
                     supMontaLinha(varcdPessoa, "CPF", 4, "E", 61)
                  Case 3
                     supMontaLinha(varcdPessoa, "CEI", 4, "E", 61)
               End Select

               ' A null nrInscricao is passed as 0. The number is formatted by the type matching
               ' the label printed at column 61.
               Select Case snpTempoAnt("tpInscricao").Value
                  Case 1
                     supMontaLinha(varcdPessoa, funFormataCPFCNPJCEI("CNPJ", If(IsNull(snpTempoAnt("nrInscricao").Value), 0, snpTempoAnt("nrInscricao").Value)), 18, "E", 71)
                  Case 2
                     supMontaLinha(varcdPessoa, funFormataCPFCNPJCEI("CPF", If(IsNull(snpTempoAnt("nrInscricao").Value), 0, snpTempoAnt("nrInscricao").Value)), 18, "E", 71)
                  Case 3
                     supMontaLinha(varcdPessoa, funFormataCPFCNPJCEI("CEI", If(IsNull(snpTempoAnt("nrInscricao").Value), 0, snpTempoAnt("nrInscricao").Value)), 18, "E", 71)
               End Select

               supImprimeLinha(varcdPessoa, "")
               LinhaImpresso = String6(132, "-")
               supImprimeLinha(LinhaImpresso, "")
               ' The record pointer advances only at the end of the loop body, after all three
               ' lines and the separator for this row are printed.
               snpTempoAnt.MoveNext()
            Loop

            ' Reached only when at least one row existed. It runs after a cancel as well as after
            ' the last row.
            supFinalizaRelatorio(Nothing)

         End If

         snpTempoAnt.Close()

         ' The hourglass set before printing is cleared here on the normal path. The empty-result
         ' path also reaches this line.
         Screen6.MousePointer = MousePointerConstants.vbDefault

      Catch ex As Exception
         supTrataErro(Err, Nothing)
      End Try

   End Sub

   ''' <summary>
   ''' Copies all 31 campo fields from the single work slot ArrayWork(1) into row x of
   ''' LocHistoricoTempoServico, field by field. Row x must already exist.
   ''' </summary>
   Private Sub MoveWorkArray(ByVal x As Short)

      Me.LocHistoricoTempoServico(x).campo1 = Me.ArrayWork(1).campo1
      Me.LocHistoricoTempoServico(x).campo2 = Me.ArrayWork(1).campo2
      Me.LocHistoricoTempoServico(x).campo3 = Me.ArrayWork(1).campo3
      Me.LocHistoricoTempoServico(x).campo4 = Me.ArrayWork(1).campo4
      Me.LocHistoricoTempoServico(x).campo5 = Me.ArrayWork(1).campo5
      Me.LocHistoricoTempoServico(x).campo6 = Me.ArrayWork(1).campo6
      Me.LocHistoricoTempoServico(x).campo7 = Me.ArrayWork(1).campo7
      Me.LocHistoricoTempoServico(x).campo8 = Me.ArrayWork(1).campo8
      Me.LocHistoricoTempoServico(x).campo9 = Me.ArrayWork(1).campo9
      Me.LocHistoricoTempoServico(x).campo10 = Me.ArrayWork(1).campo10
      Me.LocHistoricoTempoServico(x).campo11 = Me.ArrayWork(1).campo11
      Me.LocHistoricoTempoServico(x).campo12 = Me.ArrayWork(1).campo12
      Me.LocHistoricoTempoServico(x).campo13 = Me.ArrayWork(1).campo13
      Me.LocHistoricoTempoServico(x).campo14 = Me.ArrayWork(1).campo14
      Me.LocHistoricoTempoServico(x).campo15 = Me.ArrayWork(1).campo15
      Me.LocHistoricoTempoServico(x).campo16 = Me.ArrayWork(1).campo16
      Me.LocHistoricoTempoServico(x).campo17 = Me.ArrayWork(1).campo17
      Me.LocHistoricoTempoServico(x).campo18 = Me.ArrayWork(1).campo18
      Me.LocHistoricoTempoServico(x).campo19 = Me.ArrayWork(1).campo19
      Me.LocHistoricoTempoServico(x).campo20 = Me.ArrayWork(1).campo20
      Me.LocHistoricoTempoServico(x).campo21 = Me.ArrayWork(1).campo21
      Me.LocHistoricoTempoServico(x).campo22 = Me.ArrayWork(1).campo22
      Me.LocHistoricoTempoServico(x).campo23 = Me.ArrayWork(1).campo23
      Me.LocHistoricoTempoServico(x).campo24 = Me.ArrayWork(1).campo24
      Me.LocHistoricoTempoServico(x).campo25 = Me.ArrayWork(1).campo25
      Me.LocHistoricoTempoServico(x).campo26 = Me.ArrayWork(1).campo26
      Me.LocHistoricoTempoServico(x).campo27 = Me.ArrayWork(1).campo27
      Me.LocHistoricoTempoServico(x).campo28 = Me.ArrayWork(1).campo28
      Me.LocHistoricoTempoServico(x).campo29 = Me.ArrayWork(1).campo29
      Me.LocHistoricoTempoServico(x).campo30 = Me.ArrayWork(1).campo30
      Me.LocHistoricoTempoServico(x).campo31 = Me.ArrayWork(1).campo31

   End Sub

   ''' <summary>
   ''' The reverse of MoveWorkArray: loads row x into ArrayWork(1), replacing all 31 fields held
   ''' there.
   ''' </summary>
   Private Sub MoveArrayWork(ByVal x As Short)


      Me.ArrayWork(1).campo1 = Me.LocHistoricoTempoServico(x).campo1
      Me.ArrayWork(1).campo2 = Me.LocHistoricoTempoServico(x).campo2
      Me.ArrayWork(1).campo3 = Me.LocHistoricoTempoServico(x).campo3
      Me.ArrayWork(1).campo4 = Me.LocHistoricoTempoServico(x).campo4
      Me.ArrayWork(1).campo5 = Me.LocHistoricoTempoServico(x).campo5
      Me.ArrayWork(1).campo6 = Me.LocHistoricoTempoServico(x).campo6
      Me.ArrayWork(1).campo7 = Me.LocHistoricoTempoServico(x).campo7
      Me.ArrayWork(1).campo8 = Me.LocHistoricoTempoServico(x).campo8
      Me.ArrayWork(1).campo9 = Me.LocHistoricoTempoServico(x).campo9
      Me.ArrayWork(1).campo10 = Me.LocHistoricoTempoServico(x).campo10
      Me.ArrayWork(1).campo11 = Me.LocHistoricoTempoServico(x).campo11
      Me.ArrayWork(1).campo12 = Me.LocHistoricoTempoServico(x).campo12
      Me.ArrayWork(1).campo13 = Me.LocHistoricoTempoServico(x).campo13
      Me.ArrayWork(1).campo14 = Me.LocHistoricoTempoServico(x).campo14
      Me.ArrayWork(1).campo15 = Me.LocHistoricoTempoServico(x).campo15
      Me.ArrayWork(1).campo16 = Me.LocHistoricoTempoServico(x).campo16
      Me.ArrayWork(1).campo17 = Me.LocHistoricoTempoServico(x).campo17
      Me.ArrayWork(1).campo18 = Me.LocHistoricoTempoServico(x).campo18
      Me.ArrayWork(1).campo19 = Me.LocHistoricoTempoServico(x).campo19
      Me.ArrayWork(1).campo20 = Me.LocHistoricoTempoServico(x).campo20
      Me.ArrayWork(1).campo21 = Me.LocHistoricoTempoServico(x).campo21
      Me.ArrayWork(1).campo22 = Me.LocHistoricoTempoServico(x).campo22
      Me.ArrayWork(1).campo23 = Me.LocHistoricoTempoServico(x).campo23
      Me.ArrayWork(1).campo24 = Me.LocHistoricoTempoServico(x).campo24
      Me.ArrayWork(1).campo25 = Me.LocHistoricoTempoServico(x).campo25
      Me.ArrayWork(1).campo26 = Me.LocHistoricoTempoServico(x).campo26
      Me.ArrayWork(1).campo27 = Me.LocHistoricoTempoServico(x).campo27
      Me.ArrayWork(1).campo28 = Me.LocHistoricoTempoServico(x).campo28
      Me.ArrayWork(1).campo29 = Me.LocHistoricoTempoServico(x).campo29
      Me.ArrayWork(1).campo30 = Me.LocHistoricoTempoServico(x).campo30
      Me.ArrayWork(1).campo31 = Me.LocHistoricoTempoServico(x).campo31


   End Sub
   ''' <summary>
   ''' Copies row Y over row x, one field at a time. Combined with the other two helpers,
   ''' ArrayWork(1) can act as a temporary slot: MoveArrayWork(a), then MoveArrayArray(a, b), then
   ''' MoveWorkArray(b) swaps rows a and b. Passing the same index for x and Y leaves the row
   ''' unchanged.
   ''' </summary>
   Private Sub MoveArrayArray(ByVal x As Short, ByVal Y As Short)

      Me.LocHistoricoTempoServico(x).campo1 = Me.LocHistoricoTempoServico(Y).campo1
      Me.LocHistoricoTempoServico(x).campo2 = Me.LocHistoricoTempoServico(Y).campo2
      Me.LocHistoricoTempoServico(x).campo3 = Me.LocHistoricoTempoServico(Y).campo3
      Me.LocHistoricoTempoServico(x).campo4 = Me.LocHistoricoTempoServico(Y).campo4
      Me.LocHistoricoTempoServico(x).campo5 = Me.LocHistoricoTempoServico(Y).campo5
      Me.LocHistoricoTempoServico(x).campo6 = Me.LocHistoricoTempoServico(Y).campo6
      Me.LocHistoricoTempoServico(x).campo7 = Me.LocHistoricoTempoServico(Y).campo7
      Me.LocHistoricoTempoServico(x).campo8 = Me.LocHistoricoTempoServico(Y).campo8
      Me.LocHistoricoTempoServico(x).campo9 = Me.LocHistoricoTempoServico(Y).campo9
      Me.LocHistoricoTempoServico(x).campo10 = Me.LocHistoricoTempoServico(Y).campo10
      Me.LocHistoricoTempoServico(x).campo11 = Me.LocHistoricoTempoServico(Y).campo11
      Me.LocHistoricoTempoServico(x).campo12 = Me.LocHistoricoTempoServico(Y).campo12
      Me.LocHistoricoTempoServico(x).campo13 = Me.LocHistoricoTempoServico(Y).campo13
      Me.LocHistoricoTempoServico(x).campo14 = Me.LocHistoricoTempoServico(Y).campo14
      Me.LocHistoricoTempoServico(x).campo15 = Me.LocHistoricoTempoServico(Y).campo15
      Me.LocHistoricoTempoServico(x).campo16 = Me.LocHistoricoTempoServico(Y).campo16
      Me.LocHistoricoTempoServico(x).campo17 = Me.LocHistoricoTempoServico(Y).campo17
      Me.LocHistoricoTempoServico(x).campo18 = Me.LocHistoricoTempoServico(Y).campo18
      Me.LocHistoricoTempoServico(x).campo19 = Me.LocHistoricoTempoServico(Y).campo19
      Me.LocHistoricoTempoServico(x).campo20 = Me.LocHistoricoTempoServico(Y).campo20
      Me.LocHistoricoTempoServico(x).campo21 = Me.LocHistoricoTempoServico(Y).campo21
      Me.LocHistoricoTempoServico(x).campo22 = Me.LocHistoricoTempoServico(Y).campo22
      Me.LocHistoricoTempoServico(x).campo23 = Me.LocHistoricoTempoServico(Y).campo23
      Me.LocHistoricoTempoServico(x).campo24 = Me.LocHistoricoTempoServico(Y).campo24
      Me.LocHistoricoTempoServico(x).campo25 = Me.LocHistoricoTempoServico(Y).campo25
      Me.LocHistoricoTempoServico(x).campo26 = Me.LocHistoricoTempoServico(Y).campo26
      Me.LocHistoricoTempoServico(x).campo27 = Me.LocHistoricoTempoServico(Y).campo27
      Me.LocHistoricoTempoServico(x).campo28 = Me.LocHistoricoTempoServico(Y).campo28
      Me.LocHistoricoTempoServico(x).campo29 = Me.LocHistoricoTempoServico(Y).campo29
      Me.LocHistoricoTempoServico(x).campo30 = Me.LocHistoricoTempoServico(Y).campo30
      Me.LocHistoricoTempoServico(x).campo31 = Me.LocHistoricoTempoServico(Y).campo31
   End Sub

End Class
