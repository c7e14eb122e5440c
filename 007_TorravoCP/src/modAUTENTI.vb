' Prints authentication stamps for treasury movements and records each stamped movement in
' MovimentoAutenticacao. funAutenticaDocumentos checks the user's peripheral, the opening of the
' day and the account groups. It then builds one or two 48-column lines in
' glbLinhaAutenticacao1/2, chosen by service type and accounts, and calls
' funGravaMovimentoAutentica once per stamped side; that function draws the next authentication
' number and inserts the row. funImprimeAutenticacaoDocumento later prints those lines through
' frmAutenticacao, between funConfiguraImpressora(1), which makes the printer named Autenticadora
' the default, and funConfiguraImpressora(2), which restores the saved default. The line buffers,
' saved printer settings and several recordsets are module-level state shared by these calls, so
' authentication must come before printing and printer setup before restore.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports VisualBasic6_Support
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUCFGPRN

Public Module modAUTENTI
       ''' <summary>
       ''' Flag set by funImprimeAutenticacaoDocumento before each frmAutenticacao pass: False while
       ''' the operator may still repeat the stamp, True on the closing pass of a line and when
       ''' nothing is printed.
       ''' </summary>
       Public glbSaltaLinha As Short
       Public glbPedeAutenticacao As Short
       ''' <summary>
       ''' Line handed to the current printing pass; filled from glbLinhaAutenticacao1, or from
       ''' glbLinhaAutenticacao2 when the first is blank, and later with the second line.
       ''' </summary>
       Public glbLinhaAutenticacao As New VB6FixedString(48)
       ''' <summary>
       ''' First stamp line, 48 fixed columns. For services 1 to 16 the layout is prefix 1-4, user
       ''' 5-7, date 9-16, movement sequence 17-23, account 24-33, operation code 34-35, value 36-47
       ''' and sign 48. Services 17 and 18 use a shorter layout without user and account. Both lines
       ''' are blanked after printing.
       ''' </summary>
       Public glbLinhaAutenticacao1 As New VB6FixedString(48)
       ''' <summary>
       ''' Counterpart line for the other side of the entry; written only by branches that need a
       ''' second stamp and cleared by funImprimeAutenticacaoDocumento.
       ''' </summary>
       Public glbLinhaAutenticacao2 As New VB6FixedString(48)

       ''' <summary>
       ''' Work buffer used only by services 5 and 6. It is reset to 132 spaces at the start of
       ''' every funAutenticaDocumentos call, so a column that is never written stays blank before
       ''' the buffer is copied into the 48-column line.
       ''' </summary>
       Dim locLinha As String = ""
       ''' <summary>
       ''' Four-character prefix from ParametrosTesouraria; a Null column is stored as one space.
       ''' </summary>
       Dim locPrefixo As New VB6FixedString(4)
       ''' <summary>
       ''' Name of the default printer saved by funConfiguraImpressora(1) and read back by
       ''' funConfiguraImpressora(2); it lives between the two calls, so they must come in that
       ''' order.
       ''' </summary>
       Dim locNmImpressoraPadrao As String = ""
       Dim locResposta As Short
       Dim locConta As Integer
       ''' <summary>
       ''' Short holding a Boolean result: 0 or -1 after funVerificaDiaAutenticacaoAberto reads
       ''' idAutenticacao.
       ''' </summary>
       Dim locUsaAutenticadora As Short

       ''' <summary>
       ''' Settings of the saved default printer, filled by supSalvaParametrosImpressora in setup
       ''' mode and passed to supRestauraParametrosImpressora in restore mode.
       ''' </summary>
       Dim locParametrosImpressoraPadrao() As typDEVMODE
       ''' <summary>
       ''' Module-level recordsets shared by the functions below; each is opened through
       ''' supCreateRecordset and closed by the code after its row is read.
       ''' </summary>
       Dim snpAberturaAutenticadora As DAORecordset
       Dim snpParametrosTesouraria As DAORecordset
       Dim snpPerifericosUsuario As DAORecordset
       Dim snpMovimentoAutenticacao As DAORecordset
       Dim snpReceita As DAORecordset

       ''' <summary>
       ''' Returns True when the movement needs no stamp or when its stamp lines were built and
       ''' recorded. No stamp is needed when the user has no authenticator, or when neither account
       ''' touches the bank or title groups. Returns False on a failed lookup or a broken rule.
       ''' parMensagem carries the reason for the opening-day, account-group and treasury-parameter
       ''' checks, and a message box is shown only when parRetornaMensagem is False.
       ''' parSequenciaMovimento is ByRef: services 5 and 6 may advance it by one when a second
       ''' entry is recorded.
       ''' </summary>
       Public Function funAutenticaDocumentos(parIdTipoServico As Short,
                                      pardtMovimento As Date,
                                      parDebito As Integer,
                                      parCredito As Integer,
                                      parValor As Decimal,
                                      ByRef parSequenciaMovimento As Integer,
                                      parCdUnidadeGestora As Short,
                                      parnrEmpenho As String,
                                      parIdNumerario As Short,
                                      parIdBaixaTributoAR As String,
                                      parDevolucaoResgate As Boolean,
                                      Optional parVerificaDataAbertura As Boolean = True,
                                      Optional parcdUsuario As Short = 0,
                                      Optional parRecebimentoContaRealizavel As Boolean = False,
                                      Optional parRetornaMensagem As Boolean = False,
                                      Optional ByRef parMensagem As String = "") As Boolean

           ' Sum of flags: 1 when the debit account is outside the authentication account group, 2
           ' when the credit account is (checked only for services above 4), so 3 means both are
           ' outside.
           Dim locQtdContas As Integer
           Dim locTipoOperacao As String = ""
           Dim locIdDocumentoPagto As Short
           Dim locCdTipoMovimento As Short
           Dim locContaAutentica As String = ""
           Dim locHistoricosistema As Short
           Dim locCdNaturezaReceita As Short
           Dim locGrupoBancoX As String = ""
           Dim locGrupoDepositoBancoRealizavel As String = ""
           Dim locContador As Short
           Dim locCdUsuarioAutenticacao As Short
           Dim locIdEstorno As Short
           Dim locCaixaAutentica As Short
           ' nrSequenciaSistema of the loaded movement, or 0 for history code 465 or when that
           ' linked movement has type 816; later tests read 0 as having no original movement.
           Dim locSeqMovtoOriginal As Integer
           ' cdTipoMovimento of a linked movement; services 17 and 18 use it to set locIdEstorno.
           Dim locTipoMoviSimst As Short
           Dim snpMovimento As DAORecordset
           ' Formatted value text written into the 12-character value column of every line.
           Dim locValorAutenticacao As Object
           Dim locContasBancoX As String = ""
           Dim locContasTitulos As String = ""

           ' Every early Exit Function below returns False unless a branch has set True first.
           funAutenticaDocumentos = False

           ' Clears any text left from an earlier call before case 5/6 builds its line.
           locLinha = String6(132, " ")
           ' A zero parcdUsuario means the logged-in user (glbCdUsuario); every later query, line
           ' and record uses locCdUsuarioAutenticacao.
           If parcdUsuario = 0 Then
               locCdUsuarioAutenticacao = glbCdUsuario
           Else
               locCdUsuarioAutenticacao = parcdUsuario
           End If

           '*  Obter idAutenticadora e nrCaixaOperadora

           glbSQL = "SELECT * FROM PerifericosUsuario " &
                    "WHERE cdUsuario = " & locCdUsuarioAutenticacao
           ' No recordset argument is passed here and the row is read from glbSnapShot; a failed
           ' query returns False without a message.
           If Not supCreateRecordset(glbSQL, 0, glbDataBaseST,
                                 glbDataBaseSTODBC, TipoRecordset.Snapshot, glbPlataforma) Then Exit Function
           ' A missing PerifericosUsuario row fails the call. A row with idAutenticadora 0
           ' succeeds without stamping anything. Otherwise nrCaixaOperadora is kept for the
           ' MovimentoAutenticacao rows.
           If glbSnapShot.EOF Then
               glbSnapShot.Close()
               Exit Function
           ElseIf glbSnapShot.Fields("idAutenticadora").Value = 0 Then
               glbSnapShot.Close()
               funAutenticaDocumentos = True
               Exit Function
           Else
               locCaixaAutentica = CShort(glbSnapShot.Fields("nrCaixaOperadora").Value)
               glbSnapShot.Close()
           End If

           '*  Verifica se o dia está aberto para autenticação

           If parVerificaDataAbertura Then
               ' Skipped when parVerificaDataAbertura is False; funGravaMovimentoAutentica uses
               ' the same flag to decide whether to add one to this day's nrTotalLancamentos.
               glbSQL = "SELECT * FROM AberturaAutenticadora " &
                        "WHERE cdUsuario = " & locCdUsuarioAutenticacao
               ' The date literal uses the month-first #mm/dd/yyyy# form, while the messages show
               ' dd/mm/yyyy.
               glbSQL = glbSQL & " AND dtMovimento = #" &
                        Format6(pardtMovimento, "mm/dd/yyyy") & "#"
               If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                     glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                     glbPlataforma, snpAberturaAutenticadora) Then Exit Function
               ' Three outcomes stop here: no row for the day, a row with both opening and closing
               ' times set, or a row with no opening time. Only a row with an opening time and a
               ' zero closing time passes.
               If snpAberturaAutenticadora.EOF Then
                   snpAberturaAutenticadora.Close()
                   parMensagem = "Dia " & Format6(pardtMovimento, "dd/mm/yyyy") & " não está aberto para autenticação."
                   If parRetornaMensagem Then
                       Exit Function
                   Else
                       supSMsgBox(parMensagem, vbInformation)
                       Exit Function
                   End If
               Else
                   If Not snpAberturaAutenticadora.Fields("dtHoraAbertura").Value = 0 _
                      And Not snpAberturaAutenticadora.Fields("dtHoraFechamento").Value = 0 Then
                       snpAberturaAutenticadora.Close()
                       parMensagem = "Dia " & Format6(pardtMovimento, "dd/mm/yyyy") & " já foi fechado para autenticação."
                       If parRetornaMensagem Then
                           Exit Function
                       Else
                           supSMsgBox(parMensagem, vbInformation)
                           Exit Function
                       End If
                   ElseIf snpAberturaAutenticadora.Fields("dtHoraAbertura").Value = 0 Then
                       snpAberturaAutenticadora.Close()
                       parMensagem = "Dia " & Format6(pardtMovimento, "dd/mm/yyyy") & " não está aberto para autenticação."
                       If parRetornaMensagem Then
                           Exit Function
                       Else
                           supSMsgBox(parMensagem, vbInformation)
                           Exit Function
                       End If
                   End If
                   snpAberturaAutenticadora.Close()
               End If
           End If

           ' Reads as: service 15 or 16, or at least one non-zero account. Services 15 and 16 go
           ' on even with both accounts zero; any other service with both zero ends with False at
           ' the Else below.
           If Not (Not parIdTipoServico = 15 And Not parIdTipoServico = 16) OrElse Not (parDebito = 0 And parCredito = 0) Then
               '*  Verifica se as contas pertencem ao Grupo de Contas de Autenticação
               If Not parDebito = 0 Then
                   If Not fugEhGrupoContaAutenticacao(pardtMovimento, Str6(parDebito)) Then
                       Inc(locQtdContas)
                   End If
               End If

               ' For services 1 to 4 only the debit is checked, because their credit is used as a
               ' cdReceita in the Receita lookup below.
               If Not parCredito = 0 And parIdTipoServico > 4 Then
                   If Not fugEhGrupoContaAutenticacao(pardtMovimento, Str6(parCredito)) Then
                       Inc(locQtdContas, 2)
                   End If
               End If

               ' Services 1-4 fail when their debit is outside the group (sum 1). Higher services
               ' fail only when both accounts are outside (sum 3). Example: service 7 with the
               ' debit outside and the credit inside sums to 1 and continues.
               If parIdTipoServico <= 4 And locQtdContas = 1 Then
                   parMensagem = "A conta " & parDebito & " não pertence ao grupo Conta Autenticação."
                   If Not parRetornaMensagem Then
                       supSMsgBox(parMensagem, vbExclamation)
                   End If
                   Exit Function
               ElseIf parIdTipoServico > 4 And locQtdContas = 3 Then
                   parMensagem = "Nenhuma das contas (" & parDebito & " e " & parCredito & ") pertence ao grupo Conta Autenticação."
                   If Not parRetornaMensagem Then
                       supSMsgBox(parMensagem, vbExclamation)
                   End If
                   Exit Function
               End If

               ' A missing ParametrosTesouraria row fails the call with the "not released"
               ' message.
               glbSQL = "SELECT nmPrefixoAutenticadora FROM ParametrosTesouraria"
               If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                     glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                     glbPlataforma, snpParametrosTesouraria) Then Exit Function
               If snpParametrosTesouraria.EOF Then
                   snpParametrosTesouraria.Close()
                   parMensagem = "Autenticação não liberada nos Parâmetros de Tesouraria."
                   If Not parRetornaMensagem Then
                       supSMsgBox(parMensagem, vbInformation)
                   End If
                   Exit Function
               Else
                   ' Null becomes a single space; otherwise the trimmed prefix fills columns 1-4.
                   locPrefixo.Value = If(IsNull(snpParametrosTesouraria.Fields("nmPrefixoAutenticadora").Value), " ", Trim(snpParametrosTesouraria.Fields("nmPrefixoAutenticadora").Value))
                   snpParametrosTesouraria.Close()
               End If

               ' With a zero sequence nothing is read. locCdTipoMovimento, locIdDocumentoPagto,
               ' locIdEstorno, locSeqMovtoOriginal and locTipoMoviSimst then keep their default 0.
               If parSequenciaMovimento <> 0 Then
                   '*  Obter Tipo de Movimento e Tipo de Documento de Pagto e idEstorno
                   glbSQL = "SELECT * FROM Movimento " &
                            "WHERE nrSequencia = " & parSequenciaMovimento & " " &
                            "AND cdUnidadeGestora = " & parCdUnidadeGestora
                   If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                         glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                         glbPlataforma, snpMovimento) Then Exit Function

                   ' A sequence that does not exist for this management unit fails the call
                   ' without a message.
                   If snpMovimento.EOF Then
                       snpMovimento.Close()
                       Exit Function
                   Else
                       locCdTipoMovimento = snpMovimento.Fields("cdTipoMovimento").Value
                       locIdDocumentoPagto = snpMovimento.Fields("idDocumentoPagto").Value
                       locHistoricosistema = snpMovimento.Fields("cdhistoricosistema").Value
                       locIdEstorno = snpMovimento.Fields("idEstorno").Value
                       '* Para TR.pgto de RAP, deve usar o mov.original p/ autenticação
                       locSeqMovtoOriginal = 0
                       ' History 465 keeps locSeqMovtoOriginal at 0; any other history takes
                       ' nrSequenciaSistema as the original.
                       If snpMovimento.Fields("cdhistoricosistema").Value <> 465 Then
                           locSeqMovtoOriginal = CInt(snpMovimento.Fields("nrSequenciaSistema").Value)
                       End If
                   End If

                   locTipoMoviSimst = 0
                   ' Only transfers (17, 18) run this lookup, and only when the two values differ:
                   ' history 465 with a non-zero nrSequenciaSistema. The type found may be
                   ' replaced by the lookup below when that one finds a row.
                   If (parIdTipoServico = 17 Or parIdTipoServico = 18) And locSeqMovtoOriginal <> snpMovimento.Fields("nrSequenciaSistema").Value Then
                       glbSQL = "SELECT cdTipoMovimento FROM Movimento " &
                                    "WHERE nrSequencia = " & snpMovimento.Fields("nrSequenciaSistema").Value &
                                    " AND cdUnidadeGestora = " & parCdUnidadeGestora
                       If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                             glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                             glbPlataforma, snpMovimento) Then Exit Function
                       If Not snpMovimento.EOF Then
                           locTipoMoviSimst = snpMovimento.Fields("cdTipoMovimento").Value
                       End If
                       snpMovimento.Close()
                   End If
                   snpMovimento.Close()

                   ' Reads the type of the original movement. Type 816 with a history other than
                   ' 465 drops the original (back to 0), but its type still goes into
                   ' locTipoMoviSimst.
                   glbSQL = "SELECT cdTipoMovimento FROM Movimento " &
                                "WHERE nrSequencia = " & locSeqMovtoOriginal & " AND " &
                                "cdUnidadeGestora = " & parCdUnidadeGestora
                   If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                         glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                         glbPlataforma, snpMovimento) Then Exit Function

                   If Not snpMovimento.EOF Then
                       If snpMovimento.Fields("cdTipoMovimento").Value = 816 And Not locHistoricosistema = 465 Then
                           locSeqMovtoOriginal = 0
                       End If
                           locTipoMoviSimst = snpMovimento.Fields("cdTipoMovimento").Value
                   End If
                   snpMovimento.Close()
               End If

               ' Formats with digit grouping and two decimals; the separators follow the regional
               ' settings.
               locValorAutenticacao =Format6(parValor, "#####,##0.00")

               ' Text longer than 10 characters loses its periods and gets one period re-inserted
               ' six characters from the end. Traced on "1.234.567,89" (12 characters): removing
               ' periods gives "1234567,89", and Left 4 plus "." plus Right 6 gives "1234.567,89",
               ' which is 11 characters.
               If Len6(locValorAutenticacao) > 10 Then
                   locValorAutenticacao = Replace(locValorAutenticacao, ".", "")
                   locValorAutenticacao = Left(locValorAutenticacao, Len6(locValorAutenticacao) - 6) & "." & Right(locValorAutenticacao, 6)
               End If
               ' The bank lists (BancoX, Banco, DividaAtivaCentralizadora) are loaded for services
               ' below 15 and for 17-18, joined with commas. The titles and realizable-deposit
               ' lists are loaded only below 15. For 15 and 16 every list stays empty, and those
               ' cases never test them.
               If parIdTipoServico < 15 Or parIdTipoServico = 17  Or parIdTipoServico = 18 Then
                   locContasBancoX = fugRetornaContasGrupo(enuCodigoGruposAssuntoPlano.BancoX, pardtMovimento)
                   locContasBancoX = locContasBancoX & "," & fugRetornaContasGrupo(enuCodigoGruposAssuntoPlano.Banco, pardtMovimento)
                   locContasBancoX = locContasBancoX & "," & fugRetornaContasGrupo(enuCodigoGruposAssuntoPlano.DividaAtivaCentralizadora, pardtMovimento)
                   If parIdTipoServico < 15 Then
                       locContasTitulos = fugRetornaContasGrupo(enuCodigoGruposAssuntoPlano.Titulos, pardtMovimento)
                       ' locGrupoBancoX is the bank lists plus the titles list, the set that makes
                       ' services 1-14 need a stamp.
                       locGrupoBancoX = locContasBancoX & "," & locContasTitulos
                       locGrupoDepositoBancoRealizavel = fugRetornaContasGrupo(enuCodigoGruposAssuntoPlano.DepositosBBsRealizaveis, pardtMovimento)

                       ' Services 1-12 with both debit and credit outside banks and titles need no
                       ' stamp and return True. Services 13 and 14 do the same unless
                       ' parRecebimentoContaRealizavel is set.
                       If parIdTipoServico < 13 Then
                           If (Not InLng(parCredito, locGrupoBancoX) And Not InLng(parDebito, locGrupoBancoX)) Then
                               funAutenticaDocumentos = True
                               Exit Function
                           End If
                       Else
                           If (Not InLng(parCredito, locGrupoBancoX) And Not InLng(parDebito, locGrupoBancoX)) And Not parRecebimentoContaRealizavel Then
                               funAutenticaDocumentos = True
                               Exit Function
                           End If


                       End If
                   End If

               End If

               ' Each case fills glbLinhaAutenticacao1 and picks the account and operation code
               ' for the record. When both sides need a stamp, the case records the first side
               ' itself. It then sets glbLinhaAutenticacao2 and the account and operation for the
               ' second side, which the call after End Select records.
               Select Case parIdTipoServico
                   Case 1, 2, 3, 4 'PD RP/RA atualizado
                       locResposta = vbYes
                       Select Case parIdTipoServico
                           Case 1
                               ' Services 1 to 4 map to movement types 472 to 475, replacing any
                               ' type read from Movimento.
                               locCdTipoMovimento = 472
                           Case 2
                               locCdTipoMovimento = 473
                           Case 3
                               locCdTipoMovimento = 474
                           Case 4
                               locCdTipoMovimento = 475
                       End Select
                       'Ao inves de exibir uma tela para o operador, busca o codigo
                       'da natureza de receita automaticamente

                       glbSQL = "SELECT " & glbPrefixoPPA & "PPA.dbo.funRetornacdNaturezaReceita(Receita.idNaturezaReceita) AS cdNaturezaReceita"
                       ' parCredito is used as cdReceita, and the nature-of-revenue code comes
                       ' from the PPA database function named with glbPrefixoPPA. Passed through
                       ' supTiraMascara, that code becomes the account field. With no Receita row,
                       ' locContaAutentica stays empty and columns 24-33 stay blank.
                       glbSQL = glbSQL & " FROM Receita WHERE cdReceita = " & parCredito
                       If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                             glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                             glbPlataforma, snpReceita) Then Exit Function
                       If Not snpReceita.EOF Then
                           locContaAutentica = supTiraMascara(snpreceita.fields("cdNaturezaReceita").value, locCdNaturezaReceita)
                       End If
                       snpReceita.Close()
                       'se tipo 1 ou 2 colocar RG, caso contrario colocar PE
                       If parIdTipoServico < 3 Then
                           locTipoOperacao = "RG"
                       Else
                           locTipoOperacao = "PE"
                       End If


                       glbLinhaAutenticacao1.Value = ""
                       supMontaLinha(glbLinhaAutenticacao1, locPrefixo.Value, 4, "E", 1)
                       ' Mid keeps the first three characters of the user code and the "000"
                       ' format pads it. User 7 prints "007"; user 12345 prints "123".
                       supMontaLinha(glbLinhaAutenticacao1, Format6(Mid(locCdUsuarioAutenticacao, 1, 3), "000"), 3, "E", 5)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(pardtMovimento, "ddmmyyyy"), 8, "D", 9)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(parSequenciaMovimento, "0000000"), 7, "D", 17)
                       supMontaLinha(glbLinhaAutenticacao1, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                       supMontaLinha(glbLinhaAutenticacao1, locTipoOperacao, 2, "E", 34)
                       supMontaLinha(glbLinhaAutenticacao1, locValorAutenticacao, 12, "D", 36)
                       ' Sign at column 48 is "+" for services 1 and 3 and "-" for 2 and 4; the
                       ' counterpart line below takes the opposite sign.
                       If parIdTipoServico = 1 Or parIdTipoServico = 3 Then
                           supMontaLinha(glbLinhaAutenticacao1, "+", 1, "E", 48)
                       End If
                       If parIdTipoServico = 2 Or parIdTipoServico = 4 Then
                           supMontaLinha(glbLinhaAutenticacao1, "-", 1, "E", 48)
                       End If
                       ' A second stamp is needed only when the debit is a bank or
                       ' realizable-deposit account. The revenue line is recorded here, and the
                       ' debit side is left for the common record after End Select.
                       If InLng(parDebito, locContasBancoX & "," & locGrupoDepositoBancoRealizavel) Then

                           If Not funGravaMovimentoAutentica(pardtMovimento, parValor, parSequenciaMovimento, parCdUnidadeGestora, parIdNumerario, parIdBaixaTributoAR, parVerificaDataAbertura, locCdUsuarioAutenticacao, locCaixaAutentica, locContaAutentica, locTipoOperacao, locCdTipoMovimento, locContador) Then
                               Exit Function
                           End If

                           glbLinhaAutenticacao2.Value = glbLinhaAutenticacao1.Value
                           ' The counterpart prints sequence parSequenciaMovimento - 1 and the
                           ' debit zero-padded to six digits, e.g. debit 1234 as "001234".
                           supMontaLinha(glbLinhaAutenticacao2, Format6(parSequenciaMovimento - 1, "0000000"), 7, "D", 17)
                           locContaAutentica = Format6(parDebito, "000000")
                           supMontaLinha(glbLinhaAutenticacao2, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                           ' Debit-side operation: CH for services 3-4. For 1-2 it is DP when the
                           ' debit is in a bank list and PE when it is only in the
                           ' realizable-deposit list.
                           If parIdTipoServico > 2 Then
                               locTipoOperacao = "CH"
                           Else
                               If InLng(parDebito, locContasBancoX) Then
                                   locTipoOperacao = "DP"
                               Else
                                   locTipoOperacao = "PE"
                               End If
                           End If
                           supMontaLinha(glbLinhaAutenticacao2, locTipoOperacao, 2, "E", 34)
                           supMontaLinha(glbLinhaAutenticacao2, locValorAutenticacao, 12, "D", 36)
                           If parIdTipoServico = 1 Or parIdTipoServico = 3 Then
                               supMontaLinha(glbLinhaAutenticacao2, "-", 1, "E", 48)
                           End If
                           If parIdTipoServico = 2 Or parIdTipoServico = 4 Then
                               supMontaLinha(glbLinhaAutenticacao2, "+", 1, "E", 48)
                           End If
                       End If

                   Case 5, 6 'PD RP/RA Cota/Estimativa
                       locConta = 0
                       ' The fixed header fields go into locLinha first; the account, operation
                       ' and sign are added once the branches below decide them.
                       supMontaLinha(locLinha, locPrefixo.Value, 4, "E", 1)
                       supMontaLinha(locLinha, Format6(Mid(locCdUsuarioAutenticacao, 1, 3), "000"), 3, "E", 5)
                       supMontaLinha(locLinha, Format6(pardtMovimento, "ddmmyyyy"), 8, "D", 9)
                       supMontaLinha(locLinha, Format6(parSequenciaMovimento, "0000000"), 7, "D", 17)
                       '* REESTIMATIVA E RE/RA/QUOTA E REESTIMATIVA
                       If (locCdTipoMovimento = 464 And locSeqMovtoOriginal = 0) Or
                       (locCdTipoMovimento = 464 And locIdDocumentoPagto = 1) Or
                       (locCdTipoMovimento = 465 And locSeqMovtoOriginal <> 0 And locIdDocumentoPagto = 0) Then
                           ' This group covers type 464 without an original, 464 with document
                           ' type 1, or 465 with an original and document type 0. The printed
                           ' account is the side that is not a title: the credit when the debit is
                           ' a title; otherwise the debit when the credit is zero or a title;
                           ' otherwise the credit.
                           If InLng(parDebito, locContasTitulos) Then
                               locConta = parCredito
                               If InLng(parCredito, locGrupoBancoX) Then
                                   locTipoOperacao = "CH"
                               Else
                                   locTipoOperacao = "RE"
                               End If
                           ElseIf parCredito = 0 Or InLng(parCredito, locContasTitulos) Then
                               locConta = parDebito
                               If locCdTipoMovimento = 464 And locSeqMovtoOriginal > 0 And InLng(parDebito, locGrupoDepositoBancoRealizavel) Then
                                   locTipoOperacao = "RE"
                               ElseIf InLng(parDebito, locGrupoBancoX) Then
                                   locTipoOperacao = "DP"
                               Else
                                   locTipoOperacao = "PE"
                               End If
                           ElseIf (InLng(parCredito, locContasTitulos)) Then
                               locConta = parDebito
                               locTipoOperacao = "DP"
                           Else
                               ' Neither side is a title and the credit is non-zero, so the credit
                               ' is printed. When it is in locGrupoBancoX the code is DP for
                               ' service 6 or CH for service 5; otherwise it is RE.
                               locConta = parCredito
                               If InLng(parCredito, locGrupoBancoX) Then
                                   If parIdTipoServico = 6 Then
                                       locTipoOperacao = "DP"
                                   Else
                                       locTipoOperacao = "CH"
                                   End If
                               Else
                                   locTipoOperacao = "RE"
                               End If
                           End If
                       Else
                           ' Other movement types use mirrored codes. A bank credit against a
                           ' title debit is DP instead of CH. A zero credit gives CH for a bank
                           ' debit and RE otherwise.
                           If InLng(parDebito, locContasTitulos) Then
                               locConta = parCredito
                               If InLng(parCredito, locGrupoBancoX) Then
                                   locTipoOperacao = "DP"
                               Else
                                   locTipoOperacao = "PE"
                               End If
                           ElseIf parCredito = 0 Then
                               locConta = parDebito
                               If InLng(parDebito, locGrupoBancoX) Then
                                   locTipoOperacao = "CH"
                               Else
                                   locTipoOperacao = "RE"
                               End If
                           ElseIf InLng(parCredito, locContasTitulos) Then
                               locConta = parDebito
                               ' Title credit: RE when the debit is a realizable deposit or, for
                               ' service 6, outside locGrupoBancoX; CH otherwise.
                               If InLng(parDebito, locGrupoDepositoBancoRealizavel) Or (parIdTipoServico = 6 And Not InLng(parDebito, locGrupoBancoX)) Then
                                   locTipoOperacao = "RE"
                               Else
                                   locTipoOperacao = "CH"
                               End If
                           Else
                               locConta = parCredito
                               If InLng(parCredito, locGrupoBancoX) Then
                                   locTipoOperacao = "DP"
                               Else
                                   locTipoOperacao = "PE"
                               End If
                           End If
                       End If
                       ' Zero-pads the chosen account to six digits, e.g. 98765 becomes "098765".
                       locContaAutentica = Format6(locConta, "000000")
                       supMontaLinha(locLinha, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                       supMontaLinha(locLinha, locTipoOperacao, 2, "E", 34)
                       supMontaLinha(locLinha, locValorAutenticacao, 12, "D", 36)
                       ' Service 5 prints "+" for CH and RE and "-" otherwise. The exception is
                       ' type 464 with an original printed as RE, which leaves column 48 blank
                       ' from the 132-space reset. Service 6 writes a space there.
                       If parIdTipoServico = 5 Then
                           If Not (locCdTipoMovimento = 464 And locSeqMovtoOriginal > 0 And locTipoOperacao = "RE") Then
                               If locTipoOperacao = "CH" Or locTipoOperacao = "RE" Then
                                   supMontaLinha(locLinha, "+", 1, "E", 48)
                               Else
                                   supMontaLinha(locLinha, "-", 1, "E", 48)
                               End If
                           End If
                       Else
                           supMontaLinha(locLinha, " ", 1, "E", 48)
                       End If

                       ' Every field written above lies within columns 1-48, the width of
                       ' glbLinhaAutenticacao1.
                       glbLinhaAutenticacao1.Value = locLinha

                       ' Second entry when both sides are banks, when a bank debit meets a credit
                       ' that is neither bank nor title, or when both sides are titles. This test
                       ' and the next cannot both hold, because the next one needs a debit that is
                       ' neither bank nor title.
                       If (InLng(parDebito, locContasBancoX) AndAlso InLng(parCredito, locContasBancoX)) OrElse
                       ((InLng(parDebito, locContasBancoX) AndAlso Not InLng(parCredito, locContasBancoX) AndAlso Not InLng(parCredito, locContasTitulos)) OrElse
                       (InLng(parDebito, locContasTitulos) AndAlso InLng(parCredito, locContasTitulos))) Then

                           If Not funGravaMovimentoAutentica(pardtMovimento, parValor, parSequenciaMovimento, parCdUnidadeGestora, parIdNumerario, parIdBaixaTributoAR, parVerificaDataAbertura, locCdUsuarioAutenticacao, locCaixaAutentica, locContaAutentica, locTipoOperacao, locCdTipoMovimento, locContador) Then
                               Exit Function
                           End If

                           ' The first side is recorded with the original type. The second is
                           ' recorded after End Select as type 465 with the sequence one higher.
                           ' parSequenciaMovimento is ByRef, so the caller also sees the new
                           ' value, e.g. 120 becomes 121.
                           locCdTipoMovimento = 465
                           parSequenciaMovimento = parSequenciaMovimento + 1
                           locContaAutentica = Format6(parDebito, "000000")
                           ' For bank-bank or title-title entries the debit side prints DP for
                           ' service 5 and CH for service 6. Otherwise service 5 prints DP, and
                           ' service 6 turns PE into CH and any other code into RE.
                           If (InLng(parDebito, locContasBancoX) And InLng(parCredito, locContasBancoX)) OrElse
                           (InLng(parDebito, locContasTitulos) And InLng(parCredito, locContasTitulos)) Then
                               locTipoOperacao = If(parIdTipoServico = 5, "DP", "CH")
                           Else
                               If parIdTipoServico = 5 Then
                                   locTipoOperacao = "DP"
                               Else
                                   If locTipoOperacao = "PE" Then
                                       locTipoOperacao = "CH"
                                   Else
                                       locTipoOperacao = "RE"
                                   End If
                               End If
                           End If
                           glbLinhaAutenticacao2.Value = glbLinhaAutenticacao1.Value
                           supMontaLinha(glbLinhaAutenticacao2, Format6(parSequenciaMovimento, "0000000"), 7, "D", 17)

                           supMontaLinha(glbLinhaAutenticacao2, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                           supMontaLinha(glbLinhaAutenticacao2, locTipoOperacao, 2, "E", 34)
                           supMontaLinha(glbLinhaAutenticacao2, locValorAutenticacao, 12, "D", 36)
                           supMontaLinha(glbLinhaAutenticacao2, If(parIdTipoServico = 5, "-", "+"), 1, "E", 48)
                       End If

                       ' A debit that is neither bank nor title against a bank credit follows the
                       ' same two-record pattern, but service 5 prints PE on the debit side.
                       If ((Not InLng(parDebito, locContasBancoX) And Not InLng(parDebito, locContasTitulos)) And (InLng(parCredito, locContasBancoX))) Then

                           If Not funGravaMovimentoAutentica(pardtMovimento, parValor, parSequenciaMovimento, parCdUnidadeGestora, parIdNumerario, parIdBaixaTributoAR, parVerificaDataAbertura, locCdUsuarioAutenticacao, locCaixaAutentica, locContaAutentica, locTipoOperacao, locCdTipoMovimento, locContador) Then
                               Exit Function
                           End If

                           locCdTipoMovimento = 465
                           parSequenciaMovimento = parSequenciaMovimento + 1
                           locContaAutentica = Format6(parDebito, "000000")
                           If parIdTipoServico = 5 Then
                               locTipoOperacao = "PE"
                           Else
                               If locTipoOperacao = "PE" Then
                                   locTipoOperacao = "CH"
                               Else
                                   locTipoOperacao = "RE"
                               End If
                           End If
                           glbLinhaAutenticacao2.Value = glbLinhaAutenticacao1.Value
                           supMontaLinha(glbLinhaAutenticacao2, Format6(parSequenciaMovimento, "0000000"), 7, "D", 17)
                           supMontaLinha(glbLinhaAutenticacao2, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                           supMontaLinha(glbLinhaAutenticacao2, locTipoOperacao, 2, "E", 34)
                           supMontaLinha(glbLinhaAutenticacao2, locValorAutenticacao, 12, "D", 36)
                           supMontaLinha(glbLinhaAutenticacao2, If(parIdTipoServico = 5, "-", "+"), 1, "E", 48)
                       End If

                   Case 7, 8, 9, 10, 11, 12 'PD Pagto Fornecedor (ANO CORRENTE, RP Cota, RP Estimativa, RA Cota, RA Estimativa e Autofinanciado) atualizado
                       locResposta = vbYes

                       ' Supplier payments print the commitment number parnrEmpenho as the
                       ' account: PG for services 7-8 and PE for 9-12. The sign is "-" for 7, 9
                       ' and 11 and "+" for 8, 10 and 12, reversed on the counterpart.
                       If parIdTipoServico < 9 Then
                           locTipoOperacao = "PG"
                       Else
                           locTipoOperacao = "PE"
                       End If
                       locContaAutentica = parnrEmpenho

                       glbLinhaAutenticacao1.Value = ""
                       supMontaLinha(glbLinhaAutenticacao1, locPrefixo.Value, 4, "E", 1)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(Mid(locCdUsuarioAutenticacao, 1, 3), "000"), 3, "E", 5)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(pardtMovimento, "ddmmyyyy"), 8, "D", 9)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(parSequenciaMovimento, "0000000"), 7, "D", 17)
                       supMontaLinha(glbLinhaAutenticacao1, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                       supMontaLinha(glbLinhaAutenticacao1, locTipoOperacao, 2, "E", 34)
                       supMontaLinha(glbLinhaAutenticacao1, locValorAutenticacao, 12, "D", 36)
                       If parIdTipoServico = 7 Or parIdTipoServico = 9 Or parIdTipoServico = 11 Then
                           supMontaLinha(glbLinhaAutenticacao1, "-", 1, "E", 48)
                       Else
                           supMontaLinha(glbLinhaAutenticacao1, "+", 1, "E", 48)
                       End If
                       ' A counterpart is made only when the credit is a bank or
                       ' realizable-deposit account. It prints CH for a bank-only credit and RE
                       ' whenever the credit is in the deposit list, and keeps the same sequence
                       ' number.
                       If InLng(parCredito, locContasBancoX & "," & locGrupoDepositoBancoRealizavel) Then

                           If Not funGravaMovimentoAutentica(pardtMovimento, parValor, parSequenciaMovimento, parCdUnidadeGestora, parIdNumerario, parIdBaixaTributoAR, parVerificaDataAbertura, locCdUsuarioAutenticacao, locCaixaAutentica, locContaAutentica, locTipoOperacao, locCdTipoMovimento, locContador) Then
                               Exit Function
                           End If
                           If Not InLng(parCredito, locGrupoDepositoBancoRealizavel) Then
                               locTipoOperacao = "CH"
                           Else
                               locTipoOperacao = "RE"
                           End If
                           locContaAutentica = Format6(parCredito, "000000")

                           glbLinhaAutenticacao2.Value = glbLinhaAutenticacao1.Value
                           supMontaLinha(glbLinhaAutenticacao2, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                           supMontaLinha(glbLinhaAutenticacao2, locTipoOperacao, 2, "E", 34)
                           supMontaLinha(glbLinhaAutenticacao2, locValorAutenticacao, 12, "D", 36)
                           If parIdTipoServico = 7 Or parIdTipoServico = 9 Or parIdTipoServico = 11 Then
                               supMontaLinha(glbLinhaAutenticacao2, "+", 1, "E", 48)
                           Else
                               supMontaLinha(glbLinhaAutenticacao2, "-", 1, "E", 48)
                           End If
                       End If


                   Case 13, 14 'PD Receita(Somente Depósitos BBs Recolhidos (BBA/Débito Autorizado,Em cheque)), RJ ; atualizado
                       locResposta = vbYes
                       Select Case parIdTipoServico
                           Case 13
                               ' Service 13 records type 464 and 14 type 465. Both print the
                               ' credit as account with RG, and only 13 gets "+" at column 48
                               ' here.
                               locCdTipoMovimento = 464
                           Case 14
                               locCdTipoMovimento = 465
                       End Select
                       locContaAutentica = Format6(parCredito, "000000")
                       locTipoOperacao = "RG"

                       glbLinhaAutenticacao1.Value = ""
                       supMontaLinha(glbLinhaAutenticacao1, locPrefixo.Value, 4, "E", 1)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(Mid(locCdUsuarioAutenticacao, 1, 3), "000"), 3, "E", 5)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(pardtMovimento, "ddmmyyyy"), 8, "D", 9)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(parSequenciaMovimento, "0000000"), 7, "D", 17)
                       supMontaLinha(glbLinhaAutenticacao1, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                       supMontaLinha(glbLinhaAutenticacao1, locTipoOperacao, 2, "E", 34)
                       supMontaLinha(glbLinhaAutenticacao1, locValorAutenticacao, 12, "D", 36)

                       If parIdTipoServico = 13 Then
                           supMontaLinha(glbLinhaAutenticacao1, "+", 1, "E", 48)
                       End If

                       ' With parRecebimentoContaRealizavel the single credit line is recorded and
                       ' the function returns True at once, skipping the common record after End
                       ' Select; service 14 then carries "-".
                       If (parIdTipoServico = 13 Or parIdTipoServico = 14) And parRecebimentoContaRealizavel Then
                           If parIdTipoServico = 14 Then
                               supMontaLinha(glbLinhaAutenticacao1, "-", 1, "E", 48)
                           End If

                           If Not funGravaMovimentoAutentica(pardtMovimento, parValor, parSequenciaMovimento, parCdUnidadeGestora, parIdNumerario, parIdBaixaTributoAR, parVerificaDataAbertura, locCdUsuarioAutenticacao, locCaixaAutentica, locContaAutentica, locTipoOperacao, locCdTipoMovimento, locContador) Then
                               Exit Function
                           End If
                           funAutenticaDocumentos = True
                           Exit Function

                       Else

                           ' A bank debit that is not a return (parDevolucaoResgate False) gets a
                           ' DP counterpart. The counterpart prints sequence + 1 without changing
                           ' parSequenciaMovimento, and only service 13 signs it "-".
                           If InLng(parDebito, locContasBancoX) And Not parDevolucaoResgate Then

                               If Not funGravaMovimentoAutentica(pardtMovimento, parValor, parSequenciaMovimento, parCdUnidadeGestora, parIdNumerario, parIdBaixaTributoAR, parVerificaDataAbertura, locCdUsuarioAutenticacao, locCaixaAutentica, locContaAutentica, locTipoOperacao, locCdTipoMovimento, locContador) Then
                                   Exit Function
                               End If
                               locContaAutentica = Format6(parDebito, "000000")
                               locTipoOperacao = "DP"
                               glbLinhaAutenticacao2.Value = glbLinhaAutenticacao1.Value
                               supMontaLinha(glbLinhaAutenticacao2, Format6(parSequenciaMovimento + 1, "0000000"), 7, "D", 17)
                               supMontaLinha(glbLinhaAutenticacao2, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                               supMontaLinha(glbLinhaAutenticacao2, locTipoOperacao, 2, "E", 34)
                               supMontaLinha(glbLinhaAutenticacao2, locValorAutenticacao, 12, "D", 36)
                               If parIdTipoServico = 13 Then
                                   supMontaLinha(glbLinhaAutenticacao2, "-", 1, "E", 48)
                               End If

                           ElseIf Not InLng(parDebito, locContasTitulos) And Not (parDevolucaoResgate And InLng(parCredito, locContasTitulos)) Then

                               ' A non-title debit gets an RE counterpart, unless it is a return
                               ' whose credit is a title. When neither branch applies, only the
                               ' credit line is recorded after End Select.
                               If Not funGravaMovimentoAutentica(pardtMovimento, parValor, parSequenciaMovimento, parCdUnidadeGestora, parIdNumerario, parIdBaixaTributoAR, parVerificaDataAbertura, locCdUsuarioAutenticacao, locCaixaAutentica, locContaAutentica, locTipoOperacao, locCdTipoMovimento, locContador) Then
                                   Exit Function
                               End If
                               locContaAutentica = Format6(parDebito, "000000")
                               locTipoOperacao = "RE"
                               glbLinhaAutenticacao2.Value = glbLinhaAutenticacao1.Value
                               supMontaLinha(glbLinhaAutenticacao2, Format6(parSequenciaMovimento + 1, "0000000"), 7, "D", 17)
                               supMontaLinha(glbLinhaAutenticacao2, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                               supMontaLinha(glbLinhaAutenticacao2, locTipoOperacao, 2, "E", 34)
                               supMontaLinha(glbLinhaAutenticacao2, locValorAutenticacao, 12, "D", 36)
                               If parIdTipoServico = 13 Then
                                   supMontaLinha(glbLinhaAutenticacao2, "-", 1, "E", 48)
                               End If

                           End If
                       End If

                   Case 15, 16 'Receita Prevista/Realizada, Atualizado
                       locResposta = vbYes
                       locContaAutentica = Format6(parCredito, "000000")
                       ' Forecast/realised revenue gets a single line with the credit account: RP
                       ' and "-" for 15, RQ and "+" for 16. It is recorded by the common call
                       ' after End Select.
                       locTipoOperacao = If(parIdTipoServico = 15, "RP", "RQ")

                       glbLinhaAutenticacao1.Value = ""
                       supMontaLinha(glbLinhaAutenticacao1, locPrefixo.Value, 4, "E", 1)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(Mid(locCdUsuarioAutenticacao, 1, 3), "000"), 3, "E", 5)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(pardtMovimento, "ddmmyyyy"), 8, "D", 9)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(parSequenciaMovimento, "0000000"), 7, "D", 17)
                       supMontaLinha(glbLinhaAutenticacao1, Left(Trim(locContaAutentica), 10), 10, "E", 24)
                       supMontaLinha(glbLinhaAutenticacao1, locTipoOperacao, 2, "E", 34)
                       supMontaLinha(glbLinhaAutenticacao1, locValorAutenticacao, 12, "D", 36)
                       supMontaLinha(glbLinhaAutenticacao1, If(parIdTipoServico = 15, "-", "+"), 1, "E", 48)

                   Case 17, 18 'Transferência Financeira: 17 (débito), 18 (crédito). Atualizado
                       locResposta = vbYes
                       ' The linked movement type replaces locIdEstorno. For service 17, type 654
                       ' sets 1 and 659 sets 0; for 18, types 668 and 669 do the same. Any other
                       ' type keeps the idEstorno read from Movimento, or 0 when no sequence was
                       ' given.
                       If parIdTipoServico = 17 Then
                           locTipoOperacao = "TR"
                           locContaAutentica = Format6(parDebito, "000000")
                           If locTipoMoviSimst = 654 Then
                               locIdEstorno = 1
                           ElseIf locTipoMoviSimst = 659 Then
                               locIdEstorno = 0
                           End If
                       Else
                           locTipoOperacao = "TC"
                           locContaAutentica = Format6(parCredito, "000000")
                           If locTipoMoviSimst = 668 Then
                               locIdEstorno = 1
                           ElseIf locTipoMoviSimst = 669 Then
                               locIdEstorno = 0
                           End If
                       End If

                       ' The transfer layout has no user or account field: prefix 1-4, date 5-12,
                       ' sequence 13-19, operation 20-21, value 32-43, sign 44.
                       glbLinhaAutenticacao1.Value = ""
                       supMontaLinha(glbLinhaAutenticacao1, locPrefixo.Value, 4, "E", 1)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(pardtMovimento, "ddmmyyyy"), 8, "D", 5)
                       supMontaLinha(glbLinhaAutenticacao1, Format6(parSequenciaMovimento, "0000000"), 7, "D", 13)
                       supMontaLinha(glbLinhaAutenticacao1, locTipoOperacao, 2, "E", 20)
                       supMontaLinha(glbLinhaAutenticacao1, locValorAutenticacao, 12, "D", 32)
                       ' "+" for service 17 with locIdEstorno 0 or service 18 with 1, "-"
                       ' otherwise; e.g. service 18 with linked type 669 prints "-".
                       supMontaLinha(glbLinhaAutenticacao1, If((parIdTipoServico = 17 And locIdEstorno = 0) Or (parIdTipoServico = 18 And locIdEstorno = 1), "+", "-"), 1, "E", 44)
                       ' Counterpart when the transferred side is a bank account: DP for 17 and CH
                       ' for 18, with the same sequence and the opposite sign. The recorded
                       ' account stays the transfer account.
                       If (parIdTipoServico = 17 And InLng(parDebito, locContasBancoX)) Or (parIdTipoServico = 18 And InLng(parCredito, locContasBancoX)) Then

                           If Not funGravaMovimentoAutentica(pardtMovimento, parValor, parSequenciaMovimento, parCdUnidadeGestora, parIdNumerario, parIdBaixaTributoAR, parVerificaDataAbertura, locCdUsuarioAutenticacao, locCaixaAutentica, locContaAutentica, locTipoOperacao, locCdTipoMovimento, locContador) Then
                               Exit Function
                           End If

                           If parIdTipoServico = 17 Then
                               locTipoOperacao = "DP"
                           Else
                               locTipoOperacao = "CH"
                           End If
                           glbLinhaAutenticacao2.Value = glbLinhaAutenticacao1.Value
                           supMontaLinha(glbLinhaAutenticacao2, locPrefixo.Value, 4, "E", 1)
                           supMontaLinha(glbLinhaAutenticacao2, Format6(pardtMovimento, "ddmmyyyy"), 8, "D", 5)
                           supMontaLinha(glbLinhaAutenticacao2, Format6(parSequenciaMovimento, "0000000"), 7, "D", 13)
                           supMontaLinha(glbLinhaAutenticacao2, locTipoOperacao, 2, "E", 20)
                           supMontaLinha(glbLinhaAutenticacao2, locValorAutenticacao, 12, "D", 32)
                           supMontaLinha(glbLinhaAutenticacao2, If((parIdTipoServico = 17 And locIdEstorno = 0) Or (parIdTipoServico = 18 And locIdEstorno = 1), "-", "+"), 1, "E", 44)
                       End If
               End Select

               ' Common record for the single line, or for the second side prepared by a case.
               ' locContador carries across every record of this call, so the retry limit in
               ' funGravaMovimentoAutentica covers them together.
               If Not funGravaMovimentoAutentica(pardtMovimento, parValor, parSequenciaMovimento, parCdUnidadeGestora, parIdNumerario, parIdBaixaTributoAR, parVerificaDataAbertura, locCdUsuarioAutenticacao, locCaixaAutentica, locContaAutentica, locTipoOperacao, locCdTipoMovimento, locContador) Then
                   Exit Function
               End If
           Else
               ' Reached for services other than 15 and 16 when both accounts are zero.
               Exit Function
           End If
           funAutenticaDocumentos = True
       End Function

       ''' <summary>
       ''' Writes one MovimentoAutenticacao row under the next free authentication number for
       ''' parCdUnidadeGestora and returns True. Returns False when a query fails or when no free
       ''' number turns up before parContador passes 1000. parContador is ByRef and not reset here,
       ''' so it counts retries across the calls that share it.
       ''' </summary>
       Function funGravaMovimentoAutentica(pardtMovimento As Date, parValor As Decimal, parSequenciaMovimento As Integer,
                                        parCdUnidadeGestora As Short, parIdNumerario As Short,
                                        parIdBaixaTributoAR As String, parVerificaDataAbertura As Boolean, parcdUsuario As Short, parNrCaixaOperadora As Short,
                                          parDsConta As String, parDsTipoOperacao As String, parTipoMovimento As Short, ByRef parContador As Short) As Boolean


           Dim locNrSequenciaAutenticacao As Integer

           funGravaMovimentoAutentica = False

           ' With the day check on, the day's nrTotalLancamentos goes up by one before a number is
           ' drawn; the result of this UPDATE is not checked.
           If parVerificaDataAbertura Then
               glbSQL = "UPDATE AberturaAutenticadora SET nrTotalLancamentos = nrTotalLancamentos + 1"
               glbSQL = glbSQL & " WHERE cdUsuario = " & parcdUsuario
               glbSQL = glbSQL & "   AND dtMovimento = #" & Format6(pardtMovimento, "mm/dd/yyyy") & "#"
               supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                  glbDatabaseMvtoODBC, TipoRecordset.Dynaset,
                                  glbPlataforma)
           End If

           ' Each pass draws a number from fugObterProximaNumeracao and checks whether
           ' MovimentoAutenticacao already holds it for this unit. An unused number is inserted
           ' and ends the loop; a used one triggers another draw.
           Do
               '*  Obter Próxima Numeração
               locNrSequenciaAutenticacao = fugObterProximaNumeracao(enumProximaNumeracao.SequenciaAutenticacao, 0, -1)
               'Verifica se existe autenticacao com numeração já registada, caso seja necessario
               'gravar todos os lançamentos de PD na tabela MOVIMENTOS
               glbSQL = "Select * From MovimentoAutenticacao " &
                            "Where nrSequenciaAutenticacao = " & locNrSequenciaAutenticacao & " " &
                            "AND cdUnidadeGestora = " & parCdUnidadeGestora
               ' On a failed lookup or insert the mouse pointer is set back to the default before
               ' returning False.
               If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                     glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                     glbPlataforma, snpMovimentoAutenticacao) Then
                   Screen6.MousePointer = MousePointerConstants.vbDefault
                   Exit Function
               End If

               If snpMovimentoAutenticacao.EOF Then
                   '*  Grava MovimentoAutenticacao
                   glbSQL = "INSERT INTO MovimentoAutenticacao ("
                   glbSQL = glbSQL & "nrSequenciaAutenticacao, "
                   glbSQL = glbSQL & "cdUnidadeGestora,"
                   glbSQL = glbSQL & "cdUsuario, "
                   glbSQL = glbSQL & "nrCaixaOperadora, "
                   glbSQL = glbSQL & "nrSequenciaMovimento, "
                   glbSQL = glbSQL & "dtMovimento, "
                   glbSQL = glbSQL & "vlMovimento, "
                   glbSQL = glbSQL & "dsConta, "
                   glbSQL = glbSQL & "dsTipoOperacao, "
                   glbSQL = glbSQL & "cdTipoMovimento, "
                   glbSQL = glbSQL & "idNumerario, "
                   glbSQL = glbSQL & "idBaixaTributoAR, "
                   glbSQL = glbSQL & "idDebito) "
                   glbSQL = glbSQL & "VALUES ("
                   ' Values are placed directly in the SQL text. Numbers go as they are and the
                   ' date as #MM/DD/YYYY#. The amount passes through
                   ' supConverteNumeroFormatoAmericano and text through funSQLAjustaString.
                   glbSQL = glbSQL & locNrSequenciaAutenticacao
                   glbSQL = glbSQL & ", " & parCdUnidadeGestora
                   glbSQL = glbSQL & ", " & parcdUsuario
                   glbSQL = glbSQL & ", " & parNrCaixaOperadora
                   glbSQL = glbSQL & ", " & parSequenciaMovimento
                   glbSQL = glbSQL & ", #" & Format6(pardtMovimento, "MM/DD/YYYY") & "#"
                   glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(parValor))
                   ' dsConta is cut to 20 characters and dsTipoOperacao to 2; idDebito is always
                   ' written as 0.
                   glbSQL = glbSQL & ", " & funSQLAjustaString(Mid(parDsConta, 1, 20))
                   glbSQL = glbSQL & ", " & funSQLAjustaString(Mid(parDsTipoOperacao, 1, 2))
                   glbSQL = glbSQL & ", " & parTipoMovimento
                   glbSQL = glbSQL & ", " & parIdNumerario
                   glbSQL = glbSQL & ", " & funSQLAjustaString(parIdBaixaTributoAR)
                   glbSQL = glbSQL & ", 0)"
                   If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                         glbDatabaseMvtoODBC, TipoRecordset.Dynaset,
                                         glbPlataforma) Then
                       Screen6.MousePointer = MousePointerConstants.vbDefault

                       snpMovimentoAutenticacao.Close()
                       Exit Function
                   Else
                       ' Exit Do leaves the lookup recordset open; the Close after Loop closes it.
                       Exit Do
                   End If
               End If
               snpMovimentoAutenticacao.Close()
               ' The limit is checked only after a taken number. Starting from parContador 0, the
               ' call gives up on the collision seen when the counter reaches 1001, after 1002
               ' taken numbers in a row.
               If parContador > 1000 Then
                   Screen6.MousePointer = MousePointerConstants.vbDefault
                   supSMsgBox("Erro na Gravação do Registro de MovimentoAutenticacao", vbInformation)
                   Exit Function
               End If
               parContador = parContador + 1
           Loop
           snpMovimentoAutenticacao.Close()
           funGravaMovimentoAutentica = True

       End Function

       ''' <summary>
       ''' With ParServico 1, saves the current default printer's name and settings into module
       ''' fields, then makes the printer named Autenticadora the default. Any other value restores
       ''' those saved settings. Returns False when the user has no peripheral row or
       ''' idAutenticadora is 0. For any idAutenticadora other than 1 it returns True without
       ''' touching printers.
       ''' </summary>
       Public Function funConfiguraImpressora(ParServico As Short) As Boolean

           Dim locServico As Short
           Dim versaoWindows As String = ""

           funConfiguraImpressora = False
           glbSQL = "SELECT * FROM PerifericosUsuario " &
                    "WHERE cdUsuario = " & glbCdUsuario
           If Not supCreateRecordset(glbSQL, 0, glbDataBaseST,
                                 glbDataBaseSTODBC, TipoRecordset.Snapshot,
                                 glbPlataforma, snpPerifericosUsuario) Then Exit Function
           If snpPerifericosUsuario.EOF Then
               supSMsgBox("Usuário sem periférico de autenticação cadastrado.", vbInformation)
               snpPerifericosUsuario.Close()
               Exit Function
           ElseIf snpPerifericosUsuario.Fields("idAutenticadora").Value = 0 Then
               supSMsgBox("Usuário sem autenticadora cadastrada.", vbInformation)
               snpPerifericosUsuario.Close()
               Exit Function
           Else
               locServico = CShort(snpPerifericosUsuario.Fields("idAutenticadora").Value)
               snpPerifericosUsuario.Close()
           End If

           If locServico <> 1 Then
               funConfiguraImpressora = True
               Exit Function
           End If

           If ParServico = 1 Then
               If Not supNomeImpressoraPadrao(locNmImpressoraPadrao) Then
                   Exit Function
               End If

               ' The saved name and settings are the module fields the restore branch reads, so
               ' this setup must run before a restore.
               If Not supSalvaParametrosImpressora(locNmImpressoraPadrao,
                                                   locParametrosImpressoraPadrao) Then
                   supSMsgBox("M0309 - Não foi possível salvar os parâmetros da Impressora Padrão!", vbCritical)
                   Exit Function
               End If

               If Not supTornaImpressoraPadrao("Autenticadora") Then
                   Exit Function
               End If

               ' EndDoc is called on the printer object after the switch, before the report
               ' parameters for AUTENTICA.PRN are set.
               Impressora.EndDoc()

               If locServico = 7 Then
                   versaoWindows = Trim(supPresumeVersaoWindows())
                   If versaoWindows <> "Windows NT 4.0" And
                       versaoWindows <> "Windows 2000" And
                       versaoWindows <> "Windows XP" And
                       versaoWindows <> "Windows 2003" Then
                       supParametrosConfiguracaoRelatorio("C", 0, "AUTENTICA.PRN", 0, -1, 1)
                   End If
               Else
                   supParametrosConfiguracaoRelatorio("C", 0, "AUTENTICA.PRN", 0, -1, 1)
               End If

           Else
               ' Restore is skipped when the saved default was already the Autenticadora printer.
               ' A restore failure only shows a message, and the function still returns True.
               If Trim(UCase(locNmImpressoraPadrao)) <> "AUTENTICADORA" Then
                   If Not supRestauraParametrosImpressora(locNmImpressoraPadrao, locParametrosImpressoraPadrao) Then
                       supSMsgBox("M0308 - Não foi possível restaurar os parâmetros da Impressora Padrão!", vbCritical)
                   End If
               End If
           End If
           funConfiguraImpressora = True

       End Function

       ''' <summary>
       ''' parAutenticaContas is accepted but the result depends only on the service, the two
       ''' accounts and the group list for pardtMovimento.
       ''' </summary>
       Public Function funValidaAutenticacao(parTipoServico As Short,
                                      parContaContabil As Integer,
                                      parContaContabilContrapartida As Integer,
                                      parAutenticaContas As Short,
                                      ByRef pardtMovimento As Date) As Boolean
           Dim locContasAssuntoAutenticacao As String = ""

           funValidaAutenticacao = False
           If funValidaPerifericosUsuario() Then
               locContasAssuntoAutenticacao = fugRetornaContasGrupo(enuCodigoGruposAssuntoPlano.GrupoAssuntoAutenticacaoComprovante, pardtMovimento)
               ' True when the account is in the authentication-voucher group. Service 2 is also
               ' True when the counter-account is zero or negative, or is itself in the group.
               ' Example: service 2 with the account outside and counter-account 0 gives True; a
               ' counter-account outside the group gives False.
               If InLng(parContaContabil, locContasAssuntoAutenticacao) OrElse (parTipoServico = 2 AndAlso
                                                                            Not (parContaContabilContrapartida > 0 And InLng(parContaContabilContrapartida, locContasAssuntoAutenticacao) = False)) Then
                   funValidaAutenticacao = True
               End If
           End If
       End Function

       ''' <summary>
       ''' True only when PerifericosUsuario has a row for glbCdUsuario with a non-zero
       ''' idAutenticadora; a failed query gives False.
       ''' </summary>
       Public Function funValidaPerifericosUsuario() As Boolean

           ' Local recordset that hides the module field of the same name.
           Dim snpPerifericosUsuario As DAORecordset

           funValidaPerifericosUsuario = False
           If Not supCreateRecordset("SELECT * FROM PerifericosUsuario " &
                                       "WHERE cdUsuario = " & glbCdUsuario,
                                       0, glbDataBaseST, glbDataBaseSTODBC,
                                       TipoRecordset.Snapshot, glbPlataforma,
                                       snpPerifericosUsuario) Then Exit Function
           If snpPerifericosUsuario.EOF Then
               snpPerifericosUsuario.Close()
               Exit Function
           ElseIf snpPerifericosUsuario.Fields("idAutenticadora").Value = 0 Then
               snpPerifericosUsuario.Close()
               Exit Function
           Else
               snpPerifericosUsuario.Close()
               funValidaPerifericosUsuario = True
           End If
       End Function
       ''' <summary>
       ''' Returns True for users without an authenticator. For users with one, True needs an
       ''' opening row for the day with an opening time and no closing time, plus a
       ''' ParametrosTesouraria row with idAutenticacao above 1. The day checks show a message box
       ''' and return False.
       ''' </summary>
       Public Function funVerificaDiaAutenticacaoAberto(pardtMovimento As Date) As Boolean
           If funValidaPerifericosUsuario() = False Then
               funVerificaDiaAutenticacaoAberto = True
               Exit Function
           End If
           '*  Verifica se o dia está aberto para autenticação
           glbSQL = "SELECT * FROM AberturaAutenticadora " &
                  "WHERE cdUsuario = " & glbCdUsuario & " "
           glbSQL = glbSQL & "AND dtMovimento = #" &
                    Format6(pardtMovimento, "mm/dd/yyyy") & "#"
           If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                 glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                 glbPlataforma, snpAberturaAutenticadora) Then Exit Function
           If snpAberturaAutenticadora.EOF Then
               supSMsgBox("Dia " & Format6(pardtMovimento, "dd/mm/yyyy") & " não está aberto para autenticação.", vbInformation)
               snpAberturaAutenticadora.Close()
               Exit Function
           Else
               If Not snpAberturaAutenticadora.Fields("dtHoraAbertura").Value = 0 _
                  And Not snpAberturaAutenticadora.Fields("dtHoraFechamento").Value = 0 Then
                   supSMsgBox("Dia " & Format6(pardtMovimento, "dd/mm/yyyy") & " já foi fechado para autenticação.", vbInformation)
                   snpAberturaAutenticadora.Close()
                   Exit Function
               ElseIf snpAberturaAutenticadora.Fields("dtHoraAbertura").Value = 0 Then
                   supSMsgBox("Dia " & Format6(pardtMovimento, "dd/mm/yyyy") & " não está aberto para autenticação.", vbInformation)
                   snpAberturaAutenticadora.Close()
                   Exit Function
               End If
               snpAberturaAutenticadora.Close()

               ' With idAutenticacao Null, 0 or 1, or no parameters row, the function returns
               ' False for an open day, without a message.
               locUsaAutenticadora = False
               glbSQL = "SELECT * FROM ParametrosTesouraria"
               If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto,
                                     glbDatabaseMvtoODBC, TipoRecordset.Snapshot,
                                     glbPlataforma, snpParametrosTesouraria) Then Exit Function
               If Not snpParametrosTesouraria.EOF Then
                   locUsaAutenticadora = Not IsNull(snpParametrosTesouraria.Fields("idAutenticacao").Value) AndAlso
                                         snpParametrosTesouraria.Fields("idAutenticacao").Value > 1
               End If
               snpParametrosTesouraria.Close()
               If locUsaAutenticadora Then
                   funVerificaDiaAutenticacaoAberto = True
               End If
           End If
       End Function

       ''' <summary>
       ''' Prints the pending lines through frmAutenticacao and then clears both. Returns False only
       ''' when printer setup or restore fails, and in that case the lines are kept.
       ''' </summary>
       Public Function funImprimeAutenticacaoDocumento() As Boolean
           Dim locRepetirAutenticacao As Short

           funImprimeAutenticacaoDocumento = False
           ' Starts True and stays True when there is nothing to print.
           glbSaltaLinha = True

           ' The first line is printed first; when it is blank, a lone second line takes its
           ' place.
           If Trim(glbLinhaAutenticacao1.Value) <> "" Then
               glbLinhaAutenticacao.Value = glbLinhaAutenticacao1.Value
           Else
               glbLinhaAutenticacao.Value = glbLinhaAutenticacao2.Value
           End If

           If Trim(glbLinhaAutenticacao.Value) <> "" Then
               If Not funConfiguraImpressora(1) Then
                   Exit Function
               End If
               glbSaltaLinha = False
               locRepetirAutenticacao = 0
               Dim locImprimiu As Boolean = False

               ' Each Show/Unload pair of frmAutenticacao is one pass run after
               ' glbLinhaAutenticacao and glbSaltaLinha are set. Declining still runs one pass,
               ' with glbSaltaLinha True, and skips the repeat loop.
               If supFMsgBox("Deseja realizar a autenticação?", vbQuestion + vbYesNo, 0) = vbYes Then
                   My.Forms.frmAutenticacao.Show(0, Nothing)
                   VB6Methods.Unload6(My.Forms.frmAutenticacao)

                   locRepetirAutenticacao = vbYes
                   locImprimiu = True
               Else
                   glbSaltaLinha = True
                   My.Forms.frmAutenticacao.Show(0, Nothing)
                   VB6Methods.Unload6(My.Forms.frmAutenticacao)

                   locImprimiu = False
               End If

               If locImprimiu = True Then
                   ' The operator may repeat the stamp any number of times, with No as the default
                   ' button. Every Yes runs a pass with glbSaltaLinha False, and the closing No
                   ' runs one more pass with it True.
                   While locRepetirAutenticacao = vbYes
                       glbSaltaLinha = False
                       If supFMsgBox("Deseja repetir a autenticação?", vbYesNo + vbQuestion + vbDefaultButton2, 0) = vbYes Then
                           My.Forms.frmAutenticacao.Show(0, Nothing)
                           VB6Methods.Unload6(My.Forms.frmAutenticacao)
                           locRepetirAutenticacao = vbYes
                       Else
                           glbSaltaLinha = True
                           My.Forms.frmAutenticacao.Show(0, Nothing)
                           VB6Methods.Unload6(My.Forms.frmAutenticacao)
                           locRepetirAutenticacao = 0
                       End If
                   End While
               End If

               ' When both lines are set, the second follows once with glbSaltaLinha True and no
               ' prompt; this also happens when the operator declined the first.
               If Trim(glbLinhaAutenticacao1.Value) <> "" And Trim(glbLinhaAutenticacao2.Value) <> "" Then
                   glbLinhaAutenticacao.Value = glbLinhaAutenticacao2.Value
                   glbSaltaLinha = True
                   My.Forms.frmAutenticacao.Show(0, Nothing)
                   VB6Methods.Unload6(My.Forms.frmAutenticacao)
               End If

               ' Printer settings are restored only after the last pass.
               If Not funConfiguraImpressora(2) Then
                   Exit Function
               End If
           End If
           ' Both lines are cleared so a later call does not reprint them; this also happens when
           ' there was nothing to print.
           glbLinhaAutenticacao1.Value = ""
           glbLinhaAutenticacao2.Value = ""
           funImprimeAutenticacaoDocumento = True
       End Function

   End Module
