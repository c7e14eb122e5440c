' Fixes RAIS rows for contracts that were transferred between branches during the base year, so
' each side of the transfer has its own row. For each matricula/contract pair in the transfer work
' table, it finds the existing RAIS row in either the origin or the destination branch. It then
' inserts a copy for the other branch, choosing the CGC/branch pair from the cboCGC and cboFilial
' combos, and updates the existing row's admission or termination to match the transfer date.
' Finally, it re-clamps the three leave periods of every RAIS row of that contract to the row's
' admission–termination window and rewrites the leave total. The snpww, snpTransfer, snpWk and
' rdoCausa recordsets are opened in a nested order, and the inner ones are reused and closed as
' the loop advances.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrGeracaoRais
    Inherits SULibrary.SUControlador

    ' Quando uma matricula efetua duas transferencias no mesmo ano de geracao
    ' devemos enviar a transferencia menor
    Private Sub ArrumaSituacaoCetilEtapa11()

        ' Analisa possiveis arquivos


        Dim strInclusao As String = ""

        ' Clamped start date of leave slot 1, kept as a string. An empty string means the slot is
        ' cleared in the final UPDATE (code 0, NULL dates). It is reset for every RAIS row read in
        ' the leave loop.
        Dim DtMaxAfastamento1 As String = ""
        ' Clamped start date of leave slot 2; follows the same empty-means-cleared rule as slot 1.
        Dim DtMaxAfastamento2 As String = ""
        ' Clamped start date of leave slot 3; follows the same empty-means-cleared rule as slot 1.
        Dim DtMaxAfastamento3 As String = ""
        ' Clamped end date of leave slot 1. It falls back to glfDtFim when the row has no usable
        ' end date, and can stay empty when the end precedes admission on a terminated row.
        Dim DtFimDesprezado1 As String = ""
        ' Clamped end date of leave slot 2, with the same fallback rules as slot 1.
        Dim DtFimDesprezado2 As String = ""
        ' Clamped end date of leave slot 3, with the same fallback rules as slot 1.
        Dim DtFimDesprezado3 As String = ""

        ' The progress message is stored in glfAviso on every platform, but it is pushed to the
        ' panel only when running on the desktop.
        glfAviso = "Aguarde... Analisando Arquivo."
        If (supAmbienteDesktop()) Then
            ' Refresh forces the panel to repaint now, because the long loop below would otherwise
            ' keep the new caption from showing until it ends.
            pnlProcesso.Caption = glfAviso        'Reinicializa o contador
            pnlProcesso.Refresh()
        End If
        ' The shared record counter starts at zero before any work-table row is read.
        glfCdContador = 0

        ' Inicializa filial
        CarregaCGCFilial()

        ' Vamos identificar as filiais baseado na SQL da Etapa 4 que esta
        ' localizada no Modulo Comum
        glfDtInicio = Format6("01/01/" & glfAnoBase, "dd/mm/yyyy", 0, 0)
        ' glfDtFim marks the last day of the base year. It is the default end for a leave with no
        ' usable end date, so an open leave is counted up to that day. glfDtInicio only supplies
        ' the base year for the year filters.
        glfDtFim = Format6("31/12/" & glfAnoBase, "dd/mm/yyyy", 0, 0)

        ' Abre carga inicial da Work
        If (supCreateRecordset(String.Format("SELECT DISTINCT CdMatricula, sqContrato 
                     FROM {0}
                    WHERE Year(dtTransferencia) = {1}
                 GROUP BY CdMatricula, sqContrato 
                    HAVING COUNT(cdMatricula) = 1
                       AND EXISTS (
                                     SELECT nrmatricula 
                                       FROM RAIS 
                                      WHERE RAIS.nrmatricula = CdMatricula
                                        AND RAIS.sqContrato  = {2}.sqContrato
                                  )", glfTabelaWorkTranf, Year(CDate6(glfDtInicio)), glfTabelaWorkTranf), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                        2, glbPlataforma, snpww)) Then


            ' Qdo sair daqui e pq ja gerou o arquivo e estamos reutilizando ela na nova execucao (Loop leitura de colaboradores)
            While Not snpww.EOF

                ' Runs once for each pair returned by the outer query, which picks contracts that
                ' have exactly one transfer row in the base year and already have a RAIS row.
                ' Every transfer row of the pair is loaded, but only the first row is examined
                ' below.
                Select Case SULibrary.supCreateRecordset(String.Format("SELECT  * 
                         FROM {0}
                        WHERE CdMatricula = {1}
                          AND sqContrato  = {2}", glfTabelaWorkTranf, snpww("cdMatricula").Value, snpww("sqContrato").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpTransfer)
                    ' The block runs only when the query succeeds. A failed query leaves
                    ' snpTransfer untouched and skips straight to the next outer row.
                    Case True

                        ' An empty result means there is nothing to fix. The recordset is still
                        ' closed at the end of this Case.
                        If (snpTransfer.EOF = False) Then
                            ' The year of the transfer is compared with the year of glfDtInicio,
                            ' the base year. Only transfers inside the base year produce the extra
                            ' row.
                            If Year(snpTransfer("DtTransferencia").Value) = Year(CDate6(glfDtInicio)) Then                               ' Transferencia no mesmo ano, deixamos apenas uma

                                ' Deve estar arrumado
                                If snpTransfer("CdFilialTransf").Value <> snpTransfer("cdFilialDestino").Value Then

                                    ' Precisaremos verificar em qual empresa devemos deixar apenas uma inclusao
                                    Dim iFlTroca As Short = 0

                                    ' First searches for the contract's RAIS row in the origin
                                    ' branch (CdFilialTransf). If it exists, iFlTroca stays 0 and
                                    ' the new row goes to the destination.
                                    supCreateRecordset(String.Format("SELECT * 
                         FROM RAIS 
                        WHERE nrmatricula = {0}
                          AND sqContrato  = {1}
                          AND cdFilial    = {2}", snpTransfer("cdMatricula").Value, snpTransfer("sqContrato").Value, snpTransfer("CdFilialTransf").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk)

                                    ' Verificacao para encontrar localizacao do colaborador, empresa 1 ou 2
                                    If snpWk.EOF = True Then
                                        ' The origin lookup came back empty, so the recordset is
                                        ' closed before snpWk is reopened on the destination
                                        ' branch.
                                        snpWk.Close()
                                        ' Falls back to the destination branch (cdFilialDestino).
                                        ' A hit there means the missing row belongs to the origin
                                        ' branch.
                                        supCreateRecordset(String.Format("SELECT * 
                             FROM RAIS 
                            WHERE nrmatricula = {0}
                              AND sqContrato  = {1}
                              AND cdFilial    = {2}", snpTransfer("cdMatricula").Value, snpTransfer("sqContrato").Value, snpTransfer("cdFilialDestino").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk)

                                        ' Encontramos inconsistencia, vamos acertar, dando prioridade ao RAIS da empresa destino
                                        If Not snpWk.EOF Then
                                            ' iFlTroca = 1 means the row already exists at the
                                            ' destination. The insert then targets the origin
                                            ' branch, ends the new row the day before the
                                            ' transfer, and later moves the destination row's
                                            ' admission to the transfer date.
                                            iFlTroca = 1
                                        End If
                                    End If

                                    ' Continues only if one of the two lookups found a row. When
                                    ' neither branch has one, iFlTroca is 0, nothing is inserted,
                                    ' and only the leave recalculation below runs.
                                    If snpWk.EOF = False Then
                                        ' Holds the branch code that the new row must be written
                                        ' to: the origin when iFlTroca = 1, the destination
                                        ' otherwise.
                                        Dim iCdEmpresaAtiva As Short
                                        ' Reused to read the highest existing NrPrefixo. It is
                                        ' closed right after that value is taken.
                                        Dim rdoCausa As DAORecordset

                                        ' Varre empresas para gerar os empregados
                                        For glfContador = 0 To cboCGC.ListCount - 1

                                            ' Armazena qual empresa esta ativa e indice CGC
                                            cboCGC.ListIndex = glfContador
                                            ' The same index is selected in both combos, so the
                                            ' loop relies on cboCGC and cboFilial listing matching
                                            ' CGC/branch pairs in the same order. glfContador is a
                                            ' shared field, not a local.
                                            cboFilial.ListIndex = glfContador

                                            ' Em qual empresa esta ativa
                                            If iFlTroca = 1 Then
                                                ' The origin branch receives the new row because the
                                                ' existing row sits at the destination.
                                                iCdEmpresaAtiva = snpTransfer("CdFilialTransf").Value
                                            Else
                                                ' The destination branch receives the new row
                                                ' because the existing row sits at the origin. The
                                                ' Text of cboFilial is then compared with this
                                                ' number to find the matching CGC.
                                                iCdEmpresaAtiva = snpTransfer("cdFilialDestino").Value
                                            End If

                                            ' Geracao do codigo, lendo os codigos da tabela Empresa
                                            If cboFilial.Text = iCdEmpresaAtiva Then                  ' Controle via tabela (Somente CGC habilitado para extracao)

                                                ' The column list has 44 columns. The values
                                                ' appended below must follow exactly this order,
                                                ' each ending with ", " except the last, which
                                                ' closes the parenthesis.
                                                strInclusao = "INSERT INTO RAIS 
                                       (
                                          NrCGC, 
                                          NrPrefixo, 
                                          NrMatricula, 
                                          SqContrato, 
                                          NrPISPASEP, 
                                          nmEmpregado, 
                                          DtNascimento, 
                                          CdNacionalidade, 
                                          DtAnoChegada, 
                                          CdInstrucao, 
                                          NrCPF, 
                                          NrCarteiraTrabalho, 
                                          NrSerieCarteiraTrab, 
                                          DtAdmissao, 
                                          CdTipoAdmissao, 
                                          CdTipoSalario, 
                                          QtHorasSemana, 
                                          CdCBOGrupo, 
                                          cdCboCargo, 
                                          CdCBOGrupo94, 
                                          cdCboCargo94, 
                                          cdVinculo, 
                                          CdDesligamento, 
                                          DtDMDesligamento, 
                                          dtMesAdDecimo13Sal, 
                                          DtMesDecimo13Sal, 
                                          CdRacaCor, 
                                          CdDeficiente, 
                                          InAlvara, 
                                          cdmtAfast1, 
                                          dtInicioAfast1, 
                                          dtFimAfast1, 
                                          cdmtAfast2, 
                                          dtInicioAfast2, 
                                          dtFimAfast2, 
                                          cdmtAfast3, 
                                          dtInicioAfast3, 
                                          dtFimAfast3, 
                                          qtTotalAfast, 
                                          cdSindicato, 
                                          cdFilial, 
                                          cdEmpresa, 
                                          TpSexo,
                                          CategoriaTrabalhador
                                       ) 
                                   VALUES 
                                       ("

                                                ' CGC
                                                strInclusao &= cboCGC.Text & ", "

                                                ' Sequencia com controle do prefixo
                                                supCreateRecordset(String.Format("SELECT TOP 1 NrPrefixo 
                                     FROM RAIS 
                                    WHERE NrCGC       = {0}
                                      AND NrMatricula = {1}
                                      AND SqContrato  = {2}
                                 ORDER BY NrPrefixo DESC ", cboCGC.Text, snpWk("NrMatricula").Value, snpWk("sqContrato").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, rdoCausa)

                                                ' The new prefix is one above the highest NrPrefixo
                                                ' stored for this CGC, matricula and contract. For
                                                ' example, a highest prefix of 2 gives "3, ", and no
                                                ' existing row gives 0. The final UPDATE filters on
                                                ' nrPrefixo, so this keeps the rows apart.
                                                If rdoCausa.EOF = False Then
                                                    ' Addition binds tighter than &, so the prefix is
                                                    ' incremented numerically before it is joined to the
                                                    ' text.
                                                    strInclusao &= rdoCausa("NrPrefixo").Value + 1 & ", "
                                                Else
                                                    ' No earlier row exists under this CGC for the
                                                    ' contract, so numbering starts at zero.
                                                    strInclusao &= "0, "
                                                End If

                                                ' Finaliza numero do prefixo
                                                rdoCausa.Close()

                                                ' Demais colunas (Primeiro bloco, para trabalhadores desligados)
                                                ' Para os desligados, usar a 'Causa de Desligamento' da planilha
                                                ' da folha de pagamento e a data de comunicacao do desligamento 
                                                ' (desligamento apartir do primeiro dia do mes subsequente ao mes base)
                                                strInclusao &= snpWk("NrMatricula").Value & ", "
                                                ' Identity and personal data are copied from snpWk,
                                                ' the row found in whichever branch, so both rows of
                                                ' the transfer carry the same worker data.
                                                strInclusao &= snpWk("sqContrato").Value & ", "
                                                ' The PIS/PASEP number is appended unquoted, as a
                                                ' numeric literal.
                                                strInclusao &= snpWk("NrPISPASEP").Value & ", "
                                                ' Text values in this statement are wrapped in
                                                ' double quotes after passing through
                                                ' supDuplicaAspas.
                                                strInclusao &= """" & supDuplicaAspas(snpWk("NmEmpregado").Value) & """, "
                                                ' A missing birth date is written as the SQL keyword
                                                ' Null rather than as an empty date literal.
                                                If IsNull(snpWk("DtNascimento").Value) Then
                                                    strInclusao &= "Null, "
                                                Else
                                                    ' Date literals in these statements use the
                                                    ' #mm/dd/yyyy# form, so every date is formatted
                                                    ' month-first regardless of how it is stored.
                                                    strInclusao &= "#" & Format6(snpWk("DtNascimento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                                End If
                                                ' The nationality code is copied as a bare number.
                                                strInclusao &= snpWk("cdNacionalidade").Value & ", "
                                                ' The arrival column receives only a year number. It
                                                ' is 0 when there is no arrival date or the stored
                                                ' value is 0.
                                                If IsNull(snpWk("dtAnoChegada").Value) Or snpWk("dtAnoChegada").Value = 0 Then
                                                    strInclusao &= "0, "      ' Sem informacao de data
                                                Else
                                                    ' Only the year is extracted. For example, an
                                                    ' arrival date in the base year's third month yields
                                                    ' just that year's number.
                                                    strInclusao &= Year(snpWk("dtAnoChegada").Value) & ", "
                                                End If
                                                ' The education code is copied without change.
                                                strInclusao &= snpWk("CdInstrucao").Value & ", "
                                                ' The CPF is appended unquoted.
                                                strInclusao &= snpWk("nrCPF").Value & ", "
                                                ' The work-card number is appended unquoted.
                                                strInclusao &= snpWk("NrCarteiraTrabalho").Value & ", "
                                                ' The series is passed through Val, turned back into
                                                ' text and cut to five characters, so leading zeros
                                                ' and any trailing non-digits are lost. For example,
                                                ' "0012a" becomes '12' and "1234567" becomes
                                                ' '12345'.
                                                strInclusao &= "'" & Mid(Trim(Val(snpWk("NrSerieCarteiraTrab").Value)), 1, 5) & "', "

                                                ' Sera lancado admissoes 4 (Transferencia) quando localizado no banco a empresa origem
                                                If iFlTroca = 1 Then
                                                    ' Adquire  admissao original da tabela de pre-work
                                                    strInclusao &= "#" & Format6(snpWk("dtAdmissao").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                                    ' On the origin-side row the original admission date
                                                    ' and type from the found row are kept.
                                                    ' CodigoCagedRais is called with 1, the kind used
                                                    ' for admission codes throughout this routine.
                                                    strInclusao &= CStr(CodigoCagedRais(snpWk("cdTipoAdmissao").Value, 1, 1)) & ", "
                                                Else
                                                    ' Adquire novamente de acordo com o movimento de transferencia para prevalecer a data se localizado no banco essa empresa
                                                    ' a data da empresa "destino" do movimento
                                                    strInclusao &= "#" & Format6(snpTransfer("DtTransferencia").Value, "mm/dd/yyyy", 0, 0) & "#, "

                                                    ' A zero or blank admission type on the transfer row
                                                    ' falls back to type 4, which the comment below
                                                    ' calls Transferencia. Any other value is passed
                                                    ' through CodigoCagedRais.
                                                    If Val(snpTransfer("cdTipoAdmissao").Value) = 0 Then

                                                        ' Validar se o ano base colocar 4 (Transferencia, conforme layout a partir de 2014)
                                                        strInclusao &= CStr(CodigoCagedRais(4, 1, 1)) & ", "
                                                    Else
                                                        ' An explicit admission type from the transfer row
                                                        ' takes precedence over the fallback 4.
                                                        strInclusao &= CStr(CodigoCagedRais(snpTransfer("cdTipoAdmissao").Value, 1, 1)) & ", "

                                                    End If
                                                End If

                                                ' The salary type is a quoted text value, unlike the
                                                ' numeric fields around it.
                                                strInclusao &= """" & supDuplicaAspas(snpWk("CdTipoSalario").Value) & """, "
                                                ' Weekly hours are copied as a number.
                                                strInclusao &= snpWk("QtHorasSemana").Value & ", "
                                                ' The CBO group is copied from the found row.
                                                strInclusao &= snpWk("CdCBOGrupo").Value & ", "
                                                ' The CBO occupation is copied from the found row.
                                                strInclusao &= snpWk("cdCboCargo").Value & ", "
                                                ' Os dois  codigos inseridos a seguir nao serao preenchidos
                                                strInclusao &= "0" & ", "
                                                ' The two legacy CBO columns always receive 0 in the
                                                ' inserted row.
                                                strInclusao &= "0" & ", "

                                                ' After the vinculo come the termination code, the
                                                ' termination date and the two 13th-salary months;
                                                ' which values are used depends on the side the new
                                                ' row represents.
                                                strInclusao &= snpWk("cdVinculo").Value & ", "

                                                ' Gerador de acordo com o movimento de transferencia para prevalecer a data se localizado no banco essa empresa
                                                ' a data da empresa "destino" do movimento, serao enviados apenas admissoes 4
                                                If iFlTroca = 1 Then

                                                    ' Esse, porque serao lancadas duas situacoes em tese para a mesma matricula
                                                    strInclusao &= CStr(CodigoCagedRais(snpTransfer("cdTipoDesligamento").Value, 2, 1)) & ", "

                                                    ' Apurando data de transferencia
                                                    strInclusao &= "#" & Format6(DateAdd6("d", -1, snpTransfer("DtTransferencia").Value), "mm/dd/yyyy", 0, 0) & "#, "

                                                    ' Para as admissoes efetuadas ate o mes de desligamento, o presente campo DEVERA CONSTAR '1'
                                                    ' Para as admissoes efetuadas a partir do mes de desligamento o campo deve ser preenchido com '0
                                                    If snpWk("dtMesAdDecimo13Sal").Value >= Month(snpWk("dtAdmissao").Value) And snpWk("dtMesAdDecimo13Sal").Value < Month(snpTransfer("DtTransferencia").Value) Then
                                                        ' On the origin-side row, which ends the day before
                                                        ' the transfer, a 13th-salary month is kept only if
                                                        ' it lies from the admission month up to, but not
                                                        ' including, the transfer month. For example, with
                                                        ' admission in month 3 and transfer in month 7, a
                                                        ' value of 5 is kept and 7 becomes 0.
                                                        strInclusao &= snpWk("dtMesAdDecimo13Sal").Value & ", "
                                                    Else
                                                        ' A month outside that window is written as 0.
                                                        strInclusao &= "0, "    ' Sem informacao de data
                                                    End If

                                                    ' The same window applies to the second 13th-salary
                                                    ' month: from the admission month, inclusive, to the
                                                    ' transfer month, exclusive.
                                                    If snpWk("DtMesDecimo13Sal").Value >= Month(snpWk("dtAdmissao").Value) And snpWk("DtMesDecimo13Sal").Value < Month(snpTransfer("DtTransferencia").Value) Then
                                                        ' A month inside the window is kept as is.
                                                        strInclusao &= snpWk("DtMesDecimo13Sal").Value & ", "
                                                    Else
                                                        ' A month outside the window becomes 0.
                                                        strInclusao &= "0, "    ' Sem informacao de data
                                                    End If

                                                Else
                                                    ' O arquivo solicita para a Rais, o campo sera vazio e sera preenchido com NULL
                                                    If IsNull(snpWk("DtDMDesligamento").Value) Then
                                                        ' A destination-side row with no termination date
                                                        ' gets termination code 0.
                                                        strInclusao &= "0, "
                                                        ' The matching termination date is written as Null,
                                                        ' so the row stays open.
                                                        strInclusao &= "Null, "
                                                    Else
                                                        ' An existing termination on the found row is
                                                        ' carried over to the destination-side copy.
                                                        strInclusao &= snpWk("cdDesligamento").Value & ", "
                                                        ' The termination date is formatted month-first like
                                                        ' every other date literal.
                                                        strInclusao &= "#" & Format6(snpWk("DtDMDesligamento").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                                    End If

                                                    ' On the destination-side row, a 13th-salary month
                                                    ' is kept only if it falls in or after the transfer
                                                    ' month. For example, with a transfer in month 7, 8
                                                    ' is kept and 5 becomes 0.
                                                    If snpWk("dtMesAdDecimo13Sal").Value >= Month(snpTransfer("DtTransferencia").Value) Then
                                                        ' A month on or after the transfer month is kept.
                                                        strInclusao &= snpWk("dtMesAdDecimo13Sal").Value & ", "
                                                    Else
                                                        ' A month before the transfer month becomes 0.
                                                        strInclusao &= "0, "    ' Sem informacao de data
                                                    End If

                                                    ' The same rule applies to the second 13th-salary
                                                    ' month.
                                                    If snpWk("DtMesDecimo13Sal").Value >= Month(snpTransfer("DtTransferencia").Value) Then
                                                        ' A month on or after the transfer month is kept.
                                                        strInclusao &= snpWk("DtMesDecimo13Sal").Value & ", "
                                                    Else
                                                        ' A month before the transfer month becomes 0.
                                                        strInclusao &= "0, "    ' Sem informacao de data
                                                    End If
                                                End If

                                                ' Race/colour is quoted text.
                                                strInclusao &= """" & supDuplicaAspas(snpWk("CdRacaCor").Value) & """, "
                                                ' The disability flag is quoted text.
                                                strInclusao &= """" & supDuplicaAspas(snpWk("CdDeficiente").Value) & """, "
                                                ' The alvará flag is quoted text.
                                                strInclusao &= """" & supDuplicaAspas(snpWk("InAlvara").Value) & """, "

                                                ' The leave slots are copied as found. IsDate6 is
                                                ' used instead of a null test, so any value that is
                                                ' not a date becomes Null. These dates are clamped
                                                ' later by the leave loop.
                                                strInclusao &= snpWk("cdmtAfast1").Value & ", "
                                                ' A valid start date for slot 1 is written as a date
                                                ' literal.
                                                If IsDate6(snpWk("dtInicioAfast1").Value) Then
                                                    strInclusao &= "#" & Format6(snpWk("dtInicioAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                                Else
                                                    ' A start that is not a date is written as Null.
                                                    strInclusao &= "Null, "   ' Sem informacao de data
                                                End If
                                                ' The end of slot 1 gets the same date check.
                                                If IsDate6(snpWk("dtFimAfast1").Value) Then
                                                    ' A valid end date is written as a date literal.
                                                    strInclusao &= "#" & Format6(snpWk("dtFimAfast1").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                                Else
                                                    ' An end that is not a date is written as Null.
                                                    strInclusao &= "Null, "   ' Sem informacao de data
                                                End If

                                                ' Slot 2 follows the same pattern as slot 1.
                                                strInclusao &= snpWk("cdmtAfast2").Value & ", "
                                                ' A valid start date for slot 2 is written as a date
                                                ' literal.
                                                If IsDate6(snpWk("dtInicioAfast2").Value) Then
                                                    strInclusao &= "#" & Format6(snpWk("dtInicioAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                                Else
                                                    ' A start that is not a date is written as Null.
                                                    strInclusao &= "Null, "   ' Sem informacao de data
                                                End If
                                                ' The end of slot 2 gets the same date check.
                                                If IsDate6(snpWk("dtFimAfast2").Value) Then
                                                    ' A valid end date is written as a date literal.
                                                    strInclusao &= "#" & Format6(snpWk("dtFimAfast2").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                                Else
                                                    ' An end that is not a date is written as Null.
                                                    strInclusao &= "Null, "   ' Sem informacao de data
                                                End If

                                                ' Slot 3 follows the same pattern as slot 1.
                                                strInclusao &= snpWk("cdmtAfast3").Value & ", "
                                                ' A valid start date for slot 3 is written as a date
                                                ' literal.
                                                If IsDate6(snpWk("dtInicioAfast3").Value) Then
                                                    strInclusao &= "#" & Format6(snpWk("dtInicioAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                                Else
                                                    ' A start that is not a date is written as Null.
                                                    strInclusao &= "Null, "   ' Sem informacao de data
                                                End If
                                                ' The end of slot 3 gets the same date check.
                                                If IsDate6(snpWk("dtFimAfast3").Value) Then
                                                    ' A valid end date is written as a date literal.
                                                    strInclusao &= "#" & Format6(snpWk("dtFimAfast3").Value, "mm/dd/yyyy", 0, 0) & "#, "
                                                Else
                                                    ' An end that is not a date is written as Null.
                                                    strInclusao &= "Null, "   ' Sem informacao de data
                                                End If

                                                ' The copied total is provisional. The leave loop
                                                ' recomputes qtTotalAfast for every RAIS row of the
                                                ' contract, including this new one.
                                                strInclusao &= snpWk("qtTotalAfast").Value & ", "
                                                ' The union code is copied without change.
                                                strInclusao &= snpWk("cdSindicato").Value & ", "
                                                ' The branch written here must match the branch
                                                ' chosen for iCdEmpresaAtiva, otherwise the row
                                                ' would land under a CGC that does not own it.
                                                If iFlTroca = 1 Then
                                                    ' The new row belongs to the origin branch.
                                                    strInclusao &= snpTransfer("CdFilialTransf").Value & ", "     ' Empresa original
                                                Else
                                                    ' The new row belongs to the destination branch.
                                                    strInclusao &= snpTransfer("cdFilialDestino").Value & ", "     ' Empresa destino (Transferido)
                                                End If
                                                ' cdEmpresa is taken from the found row, so both
                                                ' rows share it even though their branch codes
                                                ' differ.
                                                strInclusao &= snpWk("cdEmpresa").Value & ", "

                                                ' The sex code is the last quoted field. Unlike the
                                                ' others it ends with "," and no space, which makes
                                                ' no difference to the SQL.
                                                strInclusao &= """" & supDuplicaAspas(snpWk("tpSexo").Value) & ""","
                                                ' The category is the 44th value and closes the
                                                ' VALUES list. After this, the INSERT runs, followed
                                                ' by one UPDATE on the row that already existed.
                                                strInclusao &= snpWk("CategoriaTrabalhador").Value & ")"

                                                ' Grava dados
                                                If supCreateRecordset(strInclusao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                                    ' Sem processamento
                                                End If

                                                ' Agora precisamos gerar as rotinas de correcao
                                                ' Vamos ajustar a situacao de ultima transferencia via cadastro de colaboradores, 
                                                ' pois hora de transferencia mesmo estando no ano errado, 05:00, estara afetando a testagem do periodo e o ano.
                                                ' Qdo houver multiplo eventos, tratar no ajuste, mas enquanto nao houver o ano testa, ok.
                                                If iFlTroca = 1 Then

                                                    ' Arrumaremos para gerar admissao 4 com a data original
                                                    strInclusao = String.Format("UPDATE RAIS 
                                          SET CdTipoAdmissao =  {0} 
                                              , dtAdmissao   = #{1}#
                                        WHERE nrmatricula    =  {2}
                                          AND sqContrato     =  {3}
                                          AND cdFilial       =  {4}", If(Val(snpTransfer("cdTipoAdmissao").Value) = 0, CodigoCagedRais(4, 1, 1), CodigoCagedRais(snpTransfer("cdTipoAdmissao").Value, 1, 1)), Format6(snpTransfer("DtTransferencia").Value, "mm/dd/yyyy", 0, 0), snpTransfer("cdMatricula").Value, snpTransfer("sqContrato").Value, snpTransfer("cdFilialDestino").Value)

                                                    ' Grava dados
                                                    If supCreateRecordset(strInclusao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                                        ' Sem processamento
                                                    End If

                                                Else

                                                    ' Arrumaremos para dia anterior a transferencia
                                                    ' Adquire cadastro do empregado
                                                    strInclusao = String.Format("UPDATE RAIS 
                                          SET cdDesligamento     =  {0}
                                              , dtDMDesligamento = #{1}#
                                        WHERE nrmatricula = {2}
                                          AND sqContrato  = {3}
                                          AND cdFilial    = {4}", If(Val(snpWk("cdDesligamento").Value) = 0, CodigoCagedRais(31, 2, 1), CodigoCagedRais(snpWk("cdDesligamento").Value, 2, 1)), Format6(DateAdd6("d", -1, snpTransfer("DtTransferencia").Value), "mm/dd/yyyy", 0, 0), snpTransfer("cdMatricula").Value, snpTransfer("sqContrato").Value, snpTransfer("CdFilialTransf").Value)

                                                    ' Grava dados
                                                    If supCreateRecordset(strInclusao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                                        ' Sem processamento
                                                    End If
                                                End If

                                                ' Leaves the combo loop after the first matching
                                                ' CGC/branch pair, so at most one row is inserted
                                                ' per contract even if several entries share the
                                                ' branch code.
                                                Exit For
                                            End If
                                        Next
                                    End If

                                    ' Arruma Dias Afastado conforme leitura cadastro de colaborador
                                    If supCreateRecordset(String.Format("SELECT * 
                         FROM RAIS 
                        WHERE nrmatricula = {0}
                          AND sqContrato  = {1}
                     ORDER BY dtadmissao ", snpTransfer("cdMatricula").Value, snpTransfer("sqContrato").Value), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then

                                        ' Apura afastamentos e corrige data conforme solicitacao do cliente
                                        While Not snpWk.EOF
                                            ' The row's total leave days are reset before each
                                            ' RAIS row of the contract is processed.
                                            glfnrDiasAfastado = 0

                                            ' Afastamento 1
                                            glfnrDiasAfastado1 = 0
                                            ' Both slot-1 strings are cleared per row so values
                                            ' from the previous row cannot leak into this row's
                                            ' UPDATE.
                                            DtMaxAfastamento1 = ""
                                            ' The end string is cleared along with the start.
                                            DtFimDesprezado1 = ""

                                            ' Slot 1 is recalculated only when the start is a real
                                            ' date. Otherwise both strings stay empty and the
                                            ' UPDATE clears the slot.
                                            If IsDate6(snpWk("dtInicioAfast1").Value) Then
                                                ' Sempre qualquer movimentacao tera a data maxima de dezembro na planilha,
                                                If IsNull(snpWk("DtDMDesligamento").Value) Then
                                                    ' With no termination, a start on or after admission
                                                    ' is kept.
                                                    If CDate6(snpWk("dtInicioAfast1").Value) >= CDate6(snpWk("dtAdmissao").Value) Then
                                                        ' The stored start is used unchanged.
                                                        DtMaxAfastamento1 = snpWk("dtInicioAfast1").Value
                                                    Else
                                                        ' With no termination, a start before admission
                                                        ' drops the whole slot.
                                                        DtMaxAfastamento1 = ""
                                                    End If
                                                Else
                                                    ' With a termination, a start inside the
                                                    ' admission–termination window is kept.
                                                    If CDate6(snpWk("dtInicioAfast1").Value) >= CDate6(snpWk("dtAdmissao").Value) And CDate6(snpWk("dtInicioAfast1").Value) <= CDate6(snpWk("DtDMDesligamento").Value) Then
                                                        ' The stored start is used unchanged.
                                                        DtMaxAfastamento1 = snpWk("dtInicioAfast1").Value
                                                    ElseIf CDate6(snpWk("dtInicioAfast1").Value) < CDate6(snpWk("dtAdmissao").Value) Then
                                                        ' A start before admission is moved forward to the
                                                        ' admission date, so a leave that began earlier is
                                                        ' counted only from the admission date onward.
                                                        DtMaxAfastamento1 = snpWk("dtAdmissao").Value
                                                    Else
                                                        ' A start after the termination drops the slot.
                                                        DtMaxAfastamento1 = ""
                                                    End If
                                                End If

                                                ' Primeiro teste, encontrou data inicio
                                                If IsDate6(snpWk("dtFimAfast1").Value) Then
                                                    ' Sempre qualquer movimentacao tera a data maxima de dezembro na planilha,
                                                    If IsNull(snpWk("DtDMDesligamento").Value) Then
                                                        ' With no termination, an end on or after admission
                                                        ' is kept.
                                                        If CDate6(snpWk("dtFimAfast1").Value) >= CDate6(snpWk("dtAdmissao").Value) Then
                                                            ' The stored end is used unchanged.
                                                            DtFimDesprezado1 = snpWk("dtFimAfast1").Value
                                                        Else
                                                            ' An end before admission is replaced by the last
                                                            ' day of the base year.
                                                            DtFimDesprezado1 = glfDtFim
                                                        End If
                                                    Else
                                                        ' With a termination, an end before admission leaves
                                                        ' DtFimDesprezado1 empty, which zeroes the slot
                                                        ' below.
                                                        If CDate6(snpWk("dtFimAfast1").Value) >= CDate6(snpWk("dtAdmissao").Value) Then
                                                            ' An end on or before the termination is kept.
                                                            If CDate6(snpWk("dtFimAfast1").Value) <= CDate6(snpWk("DtDMDesligamento").Value) Then
                                                                ' The stored end is used unchanged.
                                                                DtFimDesprezado1 = snpWk("dtFimAfast1").Value
                                                            Else
                                                                ' An end after the termination is cut back to the
                                                                ' termination date.
                                                                DtFimDesprezado1 = snpWk("DtDMDesligamento").Value
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    ' A missing or invalid end counts the leave as
                                                    ' running to the last day of the base year.
                                                    DtFimDesprezado1 = glfDtFim
                                                End If

                                                ' Calcula total de dias
                                                If DtMaxAfastamento1 <> "" And DtFimDesprezado1 <> "" Then
                                                    ' Segundo teste, qd as datas nao colidem com a data de transferencia, para zerar a inclusao ao 
                                                    ' final do afastamento
                                                    glfnrDiasAfastado1 = DateDiff6("d", DtMaxAfastamento1, DtFimDesprezado1, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                                Else
                                                    ' Agora zera, pois nao houve colisao nessa parte do bloco
                                                    glfnrDiasAfastado1 = 0
                                                    ' Clearing both strings makes the UPDATE write code
                                                    ' 0 and NULL dates for slot 1.
                                                    DtMaxAfastamento1 = ""
                                                    ' The end string is cleared along with the start.
                                                    DtFimDesprezado1 = ""
                                                End If
                                            End If

                                            ' Afastamento 2
                                            glfnrDiasAfastado2 = 0
                                            ' Slot 2 uses the same clamping rules as slot 1.
                                            DtMaxAfastamento2 = ""
                                            ' The end string is cleared per row as well.
                                            DtFimDesprezado2 = ""

                                            ' Without a real start date, slot 2 is cleared by the
                                            ' UPDATE.
                                            If IsDate6(snpWk("dtInicioAfast2").Value) Then
                                                ' Sempre qualquer movimentacao tera a data maxima de dezembro na planilha,
                                                If IsNull(snpWk("DtDMDesligamento").Value) Then
                                                    ' With no termination, a start before admission
                                                    ' drops the slot.
                                                    If CDate6(snpWk("dtInicioAfast2").Value) >= CDate6(snpWk("dtAdmissao").Value) Then
                                                        ' The stored start is used unchanged.
                                                        DtMaxAfastamento2 = snpWk("dtInicioAfast2").Value
                                                    Else
                                                        ' The slot is dropped.
                                                        DtMaxAfastamento2 = ""
                                                    End If
                                                Else
                                                    ' With a termination, a start inside the window is
                                                    ' kept.
                                                    If CDate6(snpWk("dtInicioAfast2").Value) >= CDate6(snpWk("dtAdmissao").Value) And CDate6(snpWk("dtInicioAfast2").Value) <= CDate6(snpWk("DtDMDesligamento").Value) Then
                                                        ' The stored start is used unchanged.
                                                        DtMaxAfastamento2 = snpWk("dtInicioAfast2").Value
                                                    ElseIf CDate6(snpWk("dtInicioAfast2").Value) < CDate6(snpWk("dtAdmissao").Value) Then
                                                        ' A start before admission is moved forward to the
                                                        ' admission date.
                                                        DtMaxAfastamento2 = snpWk("dtAdmissao").Value
                                                    Else
                                                        ' A start after the termination drops the slot.
                                                        DtMaxAfastamento2 = ""
                                                    End If
                                                End If

                                                ' Primeiro teste, encontrou data inicio
                                                If IsDate6(snpWk("dtFimAfast2").Value) Then
                                                    ' Sempre qualquer movimentacao tera a data maxima de dezembro na planilha,
                                                    If IsNull(snpWk("DtDMDesligamento").Value) Then
                                                        ' With no termination, an end before admission falls
                                                        ' back to glfDtFim.
                                                        If CDate6(snpWk("dtFimAfast2").Value) >= CDate6(snpWk("dtAdmissao").Value) Then
                                                            ' The stored end is used unchanged.
                                                            DtFimDesprezado2 = snpWk("dtFimAfast2").Value
                                                        Else
                                                            ' The end becomes the last day of the base year.
                                                            DtFimDesprezado2 = glfDtFim
                                                        End If
                                                    Else
                                                        ' With a termination, an end before admission leaves
                                                        ' the end empty, which zeroes the slot.
                                                        If CDate6(snpWk("dtFimAfast2").Value) >= CDate6(snpWk("dtAdmissao").Value) Then
                                                            ' An end on or before the termination is kept.
                                                            If CDate6(snpWk("dtFimAfast2").Value) <= CDate6(snpWk("DtDMDesligamento").Value) Then
                                                                ' The stored end is used unchanged.
                                                                DtFimDesprezado2 = snpWk("dtFimAfast2").Value
                                                            Else
                                                                ' An end after the termination is cut back to the
                                                                ' termination date.
                                                                DtFimDesprezado2 = snpWk("DtDMDesligamento").Value
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    ' A missing end runs to the last day of the base
                                                    ' year.
                                                    DtFimDesprezado2 = glfDtFim
                                                End If

                                                ' Calcula total de dias
                                                If DtMaxAfastamento2 <> "" And DtFimDesprezado2 <> "" Then
                                                    ' Segundo teste, qd as datas nao colidem com a data de transferencia, para zerar a inclusao ao 
                                                    ' final do afastamento
                                                    glfnrDiasAfastado2 = DateDiff6("d", DtMaxAfastamento2, DtFimDesprezado2, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                                Else
                                                    ' Agora zera, pois nao houve colisao nessa parte do bloco
                                                    glfnrDiasAfastado2 = 0
                                                    ' Cleared strings make the UPDATE write code 0 and
                                                    ' NULL dates for slot 2.
                                                    DtMaxAfastamento2 = ""
                                                    ' The end string is cleared along with the start.
                                                    DtFimDesprezado2 = ""
                                                End If
                                            End If

                                            ' Afastamento 3
                                            glfnrDiasAfastado3 = 0
                                            ' Slot 3 uses the same clamping rules as slot 1.
                                            DtMaxAfastamento3 = ""
                                            ' The end string is cleared per row as well.
                                            DtFimDesprezado3 = ""

                                            ' Without a real start date, slot 3 is cleared by the
                                            ' UPDATE.
                                            If IsDate6(snpWk("dtInicioAfast3").Value) Then
                                                ' Sempre qualquer movimentacao tera a data maxima de dezembro na planilha,
                                                If IsNull(snpWk("DtDMDesligamento").Value) Then
                                                    ' With no termination, a start before admission
                                                    ' drops the slot.
                                                    If CDate6(snpWk("dtInicioAfast3").Value) >= CDate6(snpWk("dtAdmissao").Value) Then
                                                        ' The stored start is used unchanged.
                                                        DtMaxAfastamento3 = snpWk("dtInicioAfast3").Value
                                                    Else
                                                        ' The slot is dropped.
                                                        DtMaxAfastamento3 = ""
                                                    End If
                                                Else
                                                    ' With a termination, a start inside the window is
                                                    ' kept.
                                                    If CDate6(snpWk("dtInicioAfast3").Value) >= CDate6(snpWk("dtAdmissao").Value) And CDate6(snpWk("dtInicioAfast3").Value) <= CDate6(snpWk("DtDMDesligamento").Value) Then
                                                        ' The stored start is used unchanged.
                                                        DtMaxAfastamento3 = snpWk("dtInicioAfast3").Value
                                                    ElseIf CDate6(snpWk("dtInicioAfast3").Value) < CDate6(snpWk("dtAdmissao").Value) Then
                                                        ' A start before admission is moved forward to the
                                                        ' admission date.
                                                        DtMaxAfastamento3 = snpWk("dtAdmissao").Value
                                                    Else
                                                        ' A start after the termination drops the slot.
                                                        DtMaxAfastamento3 = ""
                                                    End If
                                                End If

                                                ' Primeiro teste, encontrou data inicio
                                                If IsDate6(snpWk("dtFimAfast3").Value) Then
                                                    ' Sempre qualquer movimentacao tera a data maxima de dezembro na planilha,
                                                    If IsNull(snpWk("DtDMDesligamento").Value) Then
                                                        ' With no termination, an end before admission falls
                                                        ' back to glfDtFim.
                                                        If CDate6(snpWk("dtFimAfast3").Value) >= CDate6(snpWk("dtAdmissao").Value) Then
                                                            ' The stored end is used unchanged.
                                                            DtFimDesprezado3 = snpWk("dtFimAfast3").Value
                                                        Else
                                                            ' The end becomes the last day of the base year.
                                                            DtFimDesprezado3 = glfDtFim
                                                        End If
                                                    Else
                                                        ' With a termination, an end before admission leaves
                                                        ' the end empty, which zeroes the slot.
                                                        If CDate6(snpWk("dtFimAfast3").Value) >= CDate6(snpWk("dtAdmissao").Value) Then
                                                            ' An end on or before the termination is kept.
                                                            If CDate6(snpWk("dtFimAfast3").Value) <= CDate6(snpWk("DtDMDesligamento").Value) Then
                                                                ' The stored end is used unchanged.
                                                                DtFimDesprezado3 = snpWk("dtFimAfast3").Value
                                                            Else
                                                                ' An end after the termination is cut back to the
                                                                ' termination date.
                                                                DtFimDesprezado3 = snpWk("DtDMDesligamento").Value
                                                            End If
                                                        End If
                                                    End If
                                                Else
                                                    ' A missing end runs to the last day of the base
                                                    ' year.
                                                    DtFimDesprezado3 = glfDtFim
                                                End If

                                                ' Calcula total de dias
                                                If DtMaxAfastamento3 <> "" And DtFimDesprezado3 <> "" Then
                                                    ' Segundo teste, qd as datas nao colidem com a data de transferencia, para zerar a inclusao ao 
                                                    ' final do afastamento
                                                    glfnrDiasAfastado3 = DateDiff6("d", DtMaxAfastamento3, DtFimDesprezado3, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
                                                Else
                                                    ' Agora zera, pois nao houve colisao nessa parte do bloco
                                                    glfnrDiasAfastado3 = 0
                                                    ' Cleared strings make the UPDATE write code 0 and
                                                    ' NULL dates for slot 3.
                                                    DtMaxAfastamento3 = ""
                                                    ' The end string is cleared along with the start.
                                                    DtFimDesprezado3 = ""
                                                End If
                                            End If

                                            ' The slot counts are inclusive day spans: DateDiff in
                                            ' days plus one. For example, a leave from the 10th to
                                            ' the 19th of the same month gives 9 + 1 = 10. The
                                            ' three slots are added together.
                                            glfnrDiasAfastado = glfnrDiasAfastado1 + glfnrDiasAfastado2 + glfnrDiasAfastado3
                                            ' A slot whose kept start falls after its end gives a
                                            ' negative span. For example, a start on the 20th and
                                            ' an end on the 10th gives -10 + 1 = -9. A negative
                                            ' sum is floored at 0.
                                            If glfnrDiasAfastado < 0 Then
                                                ' The total is floored at zero.
                                                glfnrDiasAfastado = 0
                                            End If

                                            ' Each slot is written either with its original code
                                            ' and the clamped dates, or as code 0 with NULL dates.
                                            ' The new total goes to qtTotalAfast. The filter
                                            ' includes nrPrefixo, so each RAIS row of the
                                            ' contract, the newly inserted one included, is
                                            ' updated on its own.
                                            strInclusao = String.Format("UPDATE RAIS 
                              SET {0}
                                  {1}
                                  {2}
                                  qtTotalAfast   = {3}
                            WHERE nrmatricula = {4}
                              AND sqContrato  = {5}
                              AND cdFilial    = {6}
                              AND nrPrefixo   = {7}", If(DtMaxAfastamento1 <> "", String.Format(" cdmtAfast1     =  {0},
                                     dtInicioAfast1 = #{1}#, 
                                     dtFimAfast1    = #{2}#, ", snpWk("cdmtAfast1").Value, Format6(DtMaxAfastamento1, "mm/dd/yyyy", 0, 0), Format6(DtFimDesprezado1, "mm/dd/yyyy", 0, 0)), " cdmtAfast1     = 0,
                                    dtInicioAfast1 = NULL, 
                                    dtFimAfast1    = NULL, "), If(DtMaxAfastamento2 <> "", String.Format(" cdmtAfast2     =  {0},
                                     dtInicioAfast2 = #{1}#, 
                                     dtFimAfast2    = #{2}#, ", snpWk("cdmtAfast2").Value, Format6(DtMaxAfastamento2, "mm/dd/yyyy", 0, 0), Format6(DtFimDesprezado2, "mm/dd/yyyy", 0, 0)), " cdmtAfast2     = 0,
                                    dtInicioAfast2 = NULL, 
                                    dtFimAfast2    = NULL, "), If(DtMaxAfastamento3 <> "", String.Format(" cdmtAfast3     =  {0},
                                     dtInicioAfast3 = #{1}# , 
                                     dtFimAfast3    = #{2}# , ", snpWk("cdmtAfast3").Value, Format6(DtMaxAfastamento3, "mm/dd/yyyy", 0, 0), Format6(DtFimDesprezado3, "mm/dd/yyyy", 0, 0)), " cdmtAfast3     = 0,
                                    dtInicioAfast3 = NULL, 
                                    dtFimAfast3    = NULL, "), glfnrDiasAfastado, snpWk("NrMatricula").Value, snpWk("sqContrato").Value, snpWk("cdFilial").Value, snpWk("NrPrefixo").Value)

                                            ' Grava dados
                                            If supCreateRecordset(strInclusao, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                                                ' Sem processamento
                                            End If

                                            ' Proximo registro afastamento do colaborador
                                            snpWk.MoveNext()
                                        End While
                                    End If
                                End If
                            End If
                        End If

                        ' Finaliza tabela work geral
                        snpTransfer.Close()

                End Select

                ' Proximo registro do colaborador na Work geral
                snpww.MoveNext()
            End While

            ' Finaliza tabela work 
            snpww.Close()
        End If

    End Sub

End Class
