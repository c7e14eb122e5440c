' Lets the user step through the DIRF columns defined for one base year and value type, and
' rebuilds a year's DIRF setup from defaults and the previous year's data. The three navigation
' handlers each run a one-row query against DirfColuna and copy its code, number and description
' into the form. They then call LeituraDirfColunaTopico and MontaGrid to fill the topic grid, and
' close both recordsets afterwards. CopiaDirf works inside a transaction it opens itself: it
' clears the target year, calls CriaDirf2002 to insert the default tables and pick a report code,
' then carries the installation and company-grouping rows over from the prior year. The class
' fields locRelatorio, locFormatoDestino, locCdEmpresaAgrupa and the locTabelaEmpresa array carry
' state between these steps, and excluilinha also edits that array.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Partial Public Class clrParametrizacaoDirf
   Inherits SULibrary.SUControlador

   '-- Preenchimento do cadastro

   '-- recordsets

   '-- tabelas

   Public WithEvents cmdPrimeiraColuna As SUControls.ISUCommandButton


   ''' <summary>
   ''' Loads the lowest-numbered column for the year typed in mskdtAnoBase and the selected value
   ''' type, or keeps the current form contents when that year and type have no columns.
   ''' </summary>
   Public Sub cmdPrimeiraColuna_Click()
      '--
      ' ********************************************************************************
      ' Rotina:       cmdPrimeiraColuna_Click
      '
      ' Descricao:    Esta rotina executa o clique do Botao Primeira Coluna do formulario
      '               da tela de Parametrizacao Dirf - RecordSet
      '
      ' Parametros:   Nenhum
      '
      ' Retorno:      Nenhum
      '
      ' Alteracoes:
      '
      ' Data         Programador       Descricao
      ' 05/Jan/2001                    Criacao
      ' -------------------------------------------------------------------------------

      Try
         ' The body runs only when this button is the form's active control, so a call made while
         ' another control has focus does nothing.
         If Me.Form.ActiveControl6 Is cmdPrimeiraColuna Then
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' ListIndex 0 maps to cdTipoValor 1 and any other index maps to 2. Val turns
            ' non-numeric year text into 0, which matches no rows. Ascending nrColuna with TOP 1
            ' returns the first column: with columns 2, 5 and 9 it returns 2.
            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfColuna " _
                                  & " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) _
                                  & " AND cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2) _
                                  & " ORDER BY dtAnoBase, cdTipoValor, nrColuna" _
                                  , 0, glbDataBaseEmpresa _
                                  , glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset) _
                                  , glbPlataforma, snpDirfColuna) Then

               ' When the query cannot be opened the handler just stops; the Finally block also
               ' resets the pointer.
               Screen6.MousePointer = MousePointerConstants.vbDefault
               Exit Sub
            End If

            ' No column exists for this year and type, so the recordset is released and the fields
            ' already on screen are kept.
            If snpDirfColuna.EOF Then
               snpDirfColuna.Close()

               cmdPrimeiraColuna.Enabled = True

               Exit Sub

            Else
               ' The column code is held in the class field loccdCampo, so it is still available
               ' after the recordset is closed.
               loccdCampo = snpDirfColuna("cdCampo").Value

               txtnrColuna.Text = snpDirfColuna("nrColuna").Value
               txtdsColuna.Text = snpDirfColuna("dsColuna").Value

               ' Closed here because every value needed later has already been copied into
               ' loccdCampo and the text boxes.
               snpDirfColuna.Close()

               '-- Leitura da Dirf Coluna Topico
               LeituraDirfColunaTopico()

               MontaGrid()

               ' SnpDirfColunaTopico is closed only after MontaGrid has run, so the grid is built
               ' while that recordset is still open.
               SnpDirfColunaTopico.Close()
               sbbButtonBar.Buttons("Grava").Enabled = True

               ' With a column loaded, its number and value type are locked, so the record keeps
               ' the key it was read with; Grava is enabled to save it.
               txtnrColuna.Enabled = False
               cboTipoValor.Enabled = False
               Label7.Enabled = False
            End If
         End If

         Exit Sub

      Catch ex As Exception
         ' Any exception goes to supTrataErro with the VB Err object, and the Finally block still
         ' restores the default pointer.
         Call supTrataErro(Err, Nothing)
         Exit Sub
      Finally
         Screen6.MousePointer = MousePointerConstants.vbDefault
      End Try
   End Sub
   ''' <summary>
   ''' Moves to the column that follows the one shown, within the same year and value type.
   ''' </summary>
   Public Sub cmdProximaColuna_Click()
      '--
      ' ********************************************************************************
      ' Rotina:       cmdProximaColuna_Click
      '
      ' Descricao:     Esta rotina executa o clique do Botao Proxima Coluna do formulario
      '               da tela de Parametrizacao Dirf - RecordSet
      '
      ' Parametros:
      '
      ' Retorno:      Nenhum
      '
      ' Alteracoes:
      '
      ' Data         Programador       Descricao
      ' 05/Jan/2001                    Criacao
      ' -------------------------------------------------------------------------------

      Try
         If Me.Form.ActiveControl6 Is cmdProximaColuna Then
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' Same query as the first-column button, plus NrColuna greater than the number on
            ' screen, so TOP 1 gives the next higher column. With columns 2, 5 and 9 and 5 on
            ' screen, it returns 9.
            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfColuna " _
                                  & " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) _
                                  & " AND cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2) _
                                  & " AND NrColuna > " & Val(txtnrColuna.Text) _
                                  & " ORDER BY dtAnoBase, cdTipoValor, nrColuna" _
                                  , 0, glbDataBaseEmpresa _
                                  , glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset) _
                                  , glbPlataforma, snpDirfColuna) Then

               Screen6.MousePointer = MousePointerConstants.vbDefault
               Exit Sub
            End If

            ' Past the last column the query comes back empty and the form keeps showing the
            ' current column.
            If snpDirfColuna.EOF Then
               snpDirfColuna.Close()

               cmdProximaColuna.Enabled = True

               Exit Sub

            Else
               loccdCampo = snpDirfColuna("cdCampo").Value

               txtnrColuna.Text = snpDirfColuna("nrColuna").Value
               txtdsColuna.Text = snpDirfColuna("dsColuna").Value

               snpDirfColuna.Close()

               '-- Leitura da Dirf Coluna Topico
               LeituraDirfColunaTopico()

               MontaGrid()

               SnpDirfColunaTopico.Close()
               sbbButtonBar.Buttons("Grava").Enabled = True

               txtnrColuna.Enabled = False
               cboTipoValor.Enabled = False
               Label7.Enabled = False
            End If
         End If

         Exit Sub

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
         Exit Sub
      Finally
         Screen6.MousePointer = MousePointerConstants.vbDefault
      End Try
   End Sub
   ''' <summary>
   ''' Jumps to the highest-numbered column for the year and value type shown.
   ''' </summary>
   Public Sub cmdUltimaColuna_Click()
      '--
      ' ********************************************************************************
      ' Rotina:       cmdUltimaColuna_Click
      '
      ' Descricao:     Esta rotina executa o clique do Botao Ultima Coluna do formulario
      '               da tela de Parametrizacao Dirf - RecordSet
      '
      ' Parametros:   Nenhum
      '
      ' Retorno:      Nenhum
      '
      ' Alteracoes:
      '
      ' Data         Programador       Descricao
      ' 05/Jan/2001                    Criacao
      ' -------------------------------------------------------------------------------

      Try
         If Me.Form.ActiveControl6 Is cmdUltimaColuna Then
            Screen6.MousePointer = MousePointerConstants.vbHourglass

            ' The WHERE clause fixes year and type, so only the DESC on nrColuna decides the
            ' order, and TOP 1 returns the highest column: 9 out of 2, 5 and 9.
            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfColuna " _
                                  & " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) _
                                  & " AND cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2) _
                                  & " ORDER BY dtAnoBase, cdTipoValor, nrColuna DESC" _
                                  , 0, glbDataBaseEmpresa _
                                  , glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset) _
                                  , glbPlataforma, snpDirfColuna) Then

               Screen6.MousePointer = MousePointerConstants.vbDefault
               Exit Sub
            End If

            If snpDirfColuna.EOF Then
               snpDirfColuna.Close()
               Screen6.MousePointer = MousePointerConstants.vbDefault
               cmdUltimaColuna.Enabled = True

               Exit Sub

            Else
               loccdCampo = snpDirfColuna("cdCampo").Value

               txtnrColuna.Text = snpDirfColuna("nrColuna").Value
               txtdsColuna.Text = snpDirfColuna("dsColuna").Value

               snpDirfColuna.Close()

               '-- Leitura da Dirf Coluna Topico
               LeituraDirfColunaTopico()

               MontaGrid()

               SnpDirfColunaTopico.Close()
               sbbButtonBar.Buttons("Grava").Enabled = True

               txtnrColuna.Enabled = False
               cboTipoValor.Enabled = False
               Label7.Enabled = False
            End If
         End If

         Exit Sub

      Catch ex As Exception
         Call supTrataErro(Err, Nothing)
         Exit Sub
      Finally
         Screen6.MousePointer = MousePointerConstants.vbDefault
      End Try
   End Sub
   ''' <summary>
   ''' Returns -1 after a full rebuild and commit. Any path that stops early returns 0 and does not
   ''' reach supCommitTrans.
   ''' </summary>
   Private Function CopiaDirf(pAno As Short) As Short

      ' ********************************************************************************
      '  Rotina:       CopiaDirf
      '
      '  Descricao:    Rotina de copia das informacoes de uma DIRF de um ano para o outro
      '
      '  Parametros:
      '
      '  Retorno:      Status CopiaDirf
      '
      ' ********************************************************************************

      Dim snp As VBLibrary.DAORecordset
      Dim wLinha As String = ""

      ' Every statement below runs inside this transaction, which is committed only at the very
      ' end.
      Call supBeginTrans()
      CopiaDirf = 0

      ' Target-year rows are removed from all four column and topic tables first, so the defaults
      ' inserted by CriaDirf2002 do not mix with old rows. The result of each delete is not
      ' checked.
      wLinha = "DELETE from DirfColuna "
      wLinha = wLinha & " where DtanoBase = " & pAno
      If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
      End If

      wLinha = "DELETE from DirfColunaTopico "
      wLinha = wLinha & " where DtanoBase = " & pAno
      If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
      End If

      wLinha = "DELETE from DirfVerbaTopico "
      wLinha = wLinha & " where DtanoBase = " & pAno
      If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
      End If

      wLinha = "DELETE from DirfTopico "
      wLinha = wLinha & " where DtanoBase = " & pAno
      If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
      End If

      wLinha = "select distinct * from FormatacaoDirf "
      ' Chr(34) wraps the name in double quotes, and supDuplicaAspas is applied to the name before
      ' it goes into the SQL.
      wLinha = wLinha & " where dsFormatacao = " & Chr(34) & supDuplicaAspas("Dirf 2002") & Chr(34)
      wLinha = wLinha & " and CdTipoFormatacao = " & glbTipoFormatacao
      If supCreateRecordset(wLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma) Then
      Else
         Screen6.MousePointer = MousePointerConstants.vbDefault
      End If

      ' Each formatting with that name and type is deleted together with its file-layout rows,
      ' both keyed by cdFormatacao.
      While Not glbSnapShot.EOF
         '-- SPP 9003
         wLinha = "DELETE from FormatacaoDirf "
         wLinha = wLinha & " where CdFormatacao = " & glbSnapShot("cdFormatacao").Value
         wLinha = wLinha & " and CdTipoFormatacao = " & glbTipoFormatacao
         If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
         End If

         wLinha = "DELETE from FormatacaoArquivoDirf "
         wLinha = wLinha & " where CdFormatacao = " & glbSnapShot("cdFormatacao").Value
         wLinha = wLinha & " and CdTipoFormatacao = " & glbTipoFormatacao
         If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
         End If

         glbSnapShot.MoveNext()
      End While
      glbSnapShot.Close()

      wLinha = "select distinct * from ParametroRelatorio "
      wLinha = wLinha & " where nmRelatorio = " & Chr(34) & supDuplicaAspas("Etiqueta DIRF2002") & Chr(34)
      wLinha = wLinha & " and cdTipoRelatorio = 2"
      If supCreateRecordset(wLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma) Then
      Else
         Screen6.MousePointer = MousePointerConstants.vbDefault
      End If

      ' Type-2 report parameter sets carrying this label name are deleted by their cdRelatorio.
      While Not glbSnapShot.EOF
         '-- SPP 9003
         wLinha = "DELETE from ParametroRelatorio "
         wLinha = wLinha & " where cdRelatorio = " & glbSnapShot("cdRelatorio").Value
         wLinha = wLinha & " and cdTipoRelatorio = 2"
         If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
         End If
         glbSnapShot.MoveNext()
      End While
      glbSnapShot.Close()

      wLinha = "Select * from FormatacaoDirf"
      wLinha = wLinha & " where cdTipoFormatacao = " & glbTipoFormatacao
      wLinha = wLinha & " order by cdFormatacao DESC"
      ' The highest cdFormatacao for this type, plus one, becomes the code of the new formatting:
      ' 7 gives 8, and an empty table gives 1.
      If supCreateRecordset(wLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma) Then
         If glbSnapShot.EOF Then
            locFormatoDestino = 1
         Else
            locFormatoDestino = glbSnapShot("cdFormatacao").Value + 1
         End If
         glbSnapShot.Close()

         ' CriaDirf2002 inserts the default rows and sets locRelatorio, which the installation row
         ' below stores as cdEtiqueta.
         Call CriaDirf2002()

         wLinha = "SELECT * FROM InstalacaoDirf"
         ' Installation data is read from the year before pAno, so pAno 2003 reads 2002.
         wLinha = wLinha & " WHERE dtAnoBase = " & pAno - 1
         If Not supCreateRecordset(wLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
         End If

         ' Without a prior-year row, no InstalacaoDirf row is written for pAno. A null nature
         ' becomes 0, and the CPF is passed through an 11-digit zero mask before being stored
         ' again.
         If Not glbSnapShot.EOF Then
            '-- Natureza
            mskNatureza.Text = If(IsNull(glbSnapShot("TpNaturezaDeclarante").Value), 0, glbSnapShot("TpNaturezaDeclarante").Value)

            '-- Funcionario responsavel pela entrega
            mskNrCpf.Text = If(IsNull(glbSnapShot("nrCPF").Value), 0, Format6(glbSnapShot("nrCPF").Value, "00000000000", 0, 0))

            mskcdEtiqueta.Text = locRelatorio
            mskCdFormatacao.Text = locFormatoDestino

            glbSnapShot.Close()

            wLinha = "DELETE FROM InstalacaoDirf WHERE dtAnoBase = " & pAno
            If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
            End If

            ' The new row takes the CPF and nature from the prior year but uses the report and
            ' formatting codes created in this run.
            wLinha = "INSERT INTO InstalacaoDirf ("
            wLinha = wLinha & "DtAnoBase, "
            wLinha = wLinha & "NrCPF, "
            wLinha = wLinha & "cdEtiqueta, "
            wLinha = wLinha & "cdFormato, "
            wLinha = wLinha & "TpNaturezadeclarante) VALUES ("

            wLinha = wLinha & pAno & ", "
            wLinha = wLinha & supConverteNumeroFormatoAmericano(mskNrCpf.Text) & ", "
            wLinha = wLinha & locRelatorio & ", "
            wLinha = wLinha & locFormatoDestino & ", "
            wLinha = wLinha & Val(mskNatureza.Text) & ")"

            If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
            End If
         End If

         '-- TABELA EMPRESA AGRUPADA DIRF
         wLinha = "SELECT * FROM EmpresaAgrupadaDirf"
         wLinha = wLinha & " WHERE dtAnoBase = " & pAno - 1
         If Not supCreateRecordset(wLinha, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma, snp) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
         End If

         ' The first pass over the prior year's grouping finds the grouping company, and if
         ' several rows are flagged the last one wins. MoveFirst rewinds the recordset for the
         ' second pass below.
         If Not snp.EOF Then
            While Not snp.EOF
               If snp("InEmpresaAgrupadora").Value Then
                  locCdEmpresaAgrupa = snp("cdempresaAgrupada").Value
               End If
               snp.MoveNext()
            End While
            snp.MoveFirst()
         End If

         wLinha = "Select * from RolEmpresas"
         If Not supCreateRecordset(wLinha, 0, glbDatabase, glbDataBaseODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Function
         End If
         ' A company list with exactly one entry means there is nothing to group, so grouping is
         ' switched off.
         If glbSnapShot.RecordCount = 1 Then
            locCdEmpresaAgrupa = 0
         End If
         glbSnapShot.Close()

         If locCdEmpresaAgrupa > 0 Then
            ' verifica se a empresa deste banco de dados esta cadastrada como empresa agrupada
            If Not snp.EOF Then
               While Not snp.EOF
                  If Not snp("InEmpresaAgrupadora").Value Then

                     ' Each non-grouping company of the prior year is appended to
                     ' locTabelaEmpresa, which grows by one element per row and takes the code at
                     ' its new upper bound.
                     ReDim Preserve locTabelaEmpresa(UBound6(locTabelaEmpresa, 1) + 1)

                     locTabelaEmpresa(UBound6(locTabelaEmpresa, 1)).campo1 = snp("cdempresaAgrupada").Value

                  End If
                  snp.MoveNext()
               End While
            End If
         End If
         snp.Close()

         ' Rows for pAno are cleared before the company list is written back.
         wLinha = "DELETE FROM EmpresaAgrupadaDirf WHERE dtAnoBase = " & pAno
         If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
         End If

         ' The index starts at 1, so element 0 is never written. Each entry with a positive code
         ' is inserted as a non-grouping member and makes this database's company, glbCdEmpresa,
         ' the grouping one.
         For x = 1 To UBound6(locTabelaEmpresa, 1)
            If Val(locTabelaEmpresa(x).campo1) > 0 Then
               locCdEmpresaAgrupa = glbCdEmpresa

               wLinha = "INSERT INTO EmpresaAgrupadaDirf ("
               wLinha = wLinha & "DtAnoBase, "
               wLinha = wLinha & "CdEmpresaAgrupada, "
               wLinha = wLinha & "InEmpresaAgrupadora) VALUES ("
               wLinha = wLinha & pAno & ", "
               wLinha = wLinha & locTabelaEmpresa(x).campo1 & ", "
               ' Concatenating a Boolean puts the text False or True into the SQL.
               wLinha = wLinha & False & ")"
               If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
               End If
            End If
         Next

         ' With grouping active, the current company is stored as the grouping company. Otherwise
         ' a single row with code 0 and False is stored for the year.
         If locCdEmpresaAgrupa > 0 Then
            wLinha = "INSERT INTO EmpresaAgrupadaDirf ("
            wLinha = wLinha & "DtAnoBase, "
            wLinha = wLinha & "CdEmpresaAgrupada, "
            wLinha = wLinha & "InEmpresaAgrupadora) VALUES ("
            wLinha = wLinha & pAno & ", "
            wLinha = wLinha & glbCdEmpresa & ", "
            wLinha = wLinha & True & ")"
         Else
            wLinha = "INSERT INTO EmpresaAgrupadaDirf ("
            wLinha = wLinha & "DtAnoBase, "
            wLinha = wLinha & "CdEmpresaAgrupada, "
            wLinha = wLinha & "InEmpresaAgrupadora) VALUES ("
            wLinha = wLinha & pAno & ", "
            wLinha = wLinha & "0, "
            wLinha = wLinha & False & ")"
         End If
         If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
         End If

         ' mostra dados da instalacao
         mskdtAnoBase.Text = pAno
         ' The form switches to the new year and redisplays its installation data before the
         ' progress window is removed and the transaction committed.
         locAnoBase = Val(mskdtAnoBase.Text)
         Call MostraInstalacao()
         Call InstanciaProgressoDestroi()
         Call supCommitTrans()
         CopiaDirf = -1
      End If

   End Function
   ''' <summary>
   ''' Inserts the default DIRF tables in a fixed order, updating the progress window message before
   ''' each step, and leaves the new report code in locRelatorio.
   ''' </summary>
   Private Sub CriaDirf2002()

      '--
      ' ********************************************************************************
      '  Rotina:       CriaDirf2002
      '
      '  Descricao:    Rotina de criacao padrao da DIRF 2003
      '
      '  Parametros:
      '
      '  Retorno:
      '
      '  Alteracoes:
      '
      '  2011-WEB-152 (DIRF)
      '
      ' ********************************************************************************

      On Error GoTo Trata_Erro

      Dim wLinha As String = ""

      Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfColuna", "", "", "", False)
      Call subInsertDirfColuna2002()

      Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfColunaTopico", "", "", "", False)
      Call subInsertDirfColunaTopico2002()

      Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfTopico", "", "", "", False)
      Call subInsertDirfTopico2002()

      Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela DirfVerbaTopico", "", "", "", False)
      Call subInsertDirfVerbaTopico2002()

      Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela FormatacaoDirf", "", "", "", False)
      Call subInsertFormatacao2002()

      Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela FormatacaoArquivoDirf", "", "", "", False)
      Call subInsertFormatacaoArquivo2002()

      Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela ParametroRelatorio", "", "", "", False)

      ' 999 remains the report code only if the lookup below cannot be opened. Otherwise the
      ' highest type-2 cdRelatorio plus one is used, so 41 gives 42, and an empty table gives 1.
      locRelatorio = 999

      wLinha = "Select * FROM ParametroRelatorio where cdTipoRelatorio = 2 order by cdRelatorio DESC"
      If supCreateRecordset(wLinha, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, SULibrary.TipoRecordset), glbPlataforma) Then
         If glbSnapShot.EOF Then
            locRelatorio = 1
         Else
            locRelatorio = glbSnapShot("cdRelatorio").Value + 1
         End If
         glbSnapShot.Close()
      End If

      ' The same code goes to both report inserts, so the parameters and their field positions
      ' belong together.
      Call subInsertParametroRelatorio2002(locRelatorio)

      Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela PosicaoCampoRelatorio", "", "", "", False)
      Call subInsertPosicaoCampoRelatorio2002(locRelatorio)

      Call InstanciaProgressoCria("Aguarde...", 0, False, "Atualiza Tabela TipoRelatorioXCampo", "", "", "", False)
      ' Type-7 field links are kept in glbDatabase rather than the company database; they are
      ' deleted and inserted again on each run.
      wLinha = "DELETE FROM TipoRelatorioXCampo where cdTipoRelatorio = 7"
      If supCreateRecordset(wLinha, 0, glbDatabase, glbDataBaseODBC, CType(4, SULibrary.TipoRecordset), glbPlataforma) Then
      End If
      Call subInsertTipoRelatorioXCampo()

      Exit Sub

Trata_Erro:
      ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, while 2
      ' or any other value ends the routine without raising the error again.
      Select Case supVerificaErro(Err)
         Case 1
            Resume
         Case 2
      End Select

   End Sub

   ''' <summary>
   ''' Removes the selected company from locTabelaEmpresa, which is indexed from 1 like the grid
   ''' rows, and resizes the grid to match.
   ''' </summary>
   Private Sub excluilinha()

      ' A RowIndex of 0 or below means no data row is selected, so nothing is removed.
      If tgrEmpresas.RowIndex <= 0 Then
         Exit Sub
      End If

      ' Later entries shift down one place over the removed one. With 4 rows and row 2 selected,
      ' entry 3 moves to 2 and entry 4 moves to 3, then the array shrinks to 3.
      For x = tgrEmpresas.RowIndex + 1 To tgrEmpresas.Rows
         locTabelaEmpresa(x - 1).campo1 = locTabelaEmpresa(x).campo1
         locTabelaEmpresa(x - 1).campo2 = locTabelaEmpresa(x).campo2
         locTabelaEmpresa(x - 1).campo3 = locTabelaEmpresa(x).campo3
      Next

      ReDim Preserve locTabelaEmpresa(UBound6(locTabelaEmpresa, 1) - 1)

      ' An empty list gets a fresh blank row from IncluiNovaLinha instead of being left as a grid
      ' with no rows.
      If UBound6(locTabelaEmpresa, 1) = 0 Then
         Call IncluiNovaLinha()
      Else
         tgrEmpresas.Rows = UBound6(locTabelaEmpresa, 1)
         tgrEmpresas.Refresh(0)
      End If

   End Sub

End Class
