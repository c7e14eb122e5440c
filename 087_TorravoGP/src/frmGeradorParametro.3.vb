' Handles the leave events of three fields on a layout parameter form. Leaving the formatting code
' runs the main path: it checks permission, reads the header row from Gerador, and sizes the
' header, detail and trailer areas. It then loads the matching GeradorCampo rows into
' TabPosicaoCampo, copies type 2 rows into glbCampoAcumuladorGerador, and enables the toolbar
' buttons. The formula and accumulator counters are reset before the rows are read and then
' advanced while numbering them. The other two handlers only validate the description and the
' output file name.
#Region "Imports"

Imports VBLibrary.clsTIPadrao
Imports SULibrary.modSULIB
Imports SULibrary.ModSUSQL
Imports VBLibrary.DAOCampo
Imports GP.Comum.modComum
Imports GP.Comum.modCOMLIB
Imports SULibrary.ModSUScreen
Imports VBLibrary.ModVBGeral
Imports VBLibrary.DAORecordset
Imports VBLibrary.VB6ArrayMethods
Imports GP.modGPLIB
Imports GP.modMMLIB
Imports VBLibrary
Imports SULibrary
Imports Torravo

#End Region

Partial Public Class frmGeradorParametro
    Inherits frmBase


    ''' <summary>
    ''' Loads one formatting code into the form, so the code field is disabled at the end and cannot
    ''' be changed for the same load.
    ''' </summary>
    Private Sub mskCdFormatacao_Leave() Handles mskCdFormatacao.Leave
        Try

            If Not supValidaCampo([mskCdFormatacao]) Then Exit Sub

            ' Code "0" skips the filled-field check; every other value, including an empty one,
            ' must pass supCampoPreenchido before anything is loaded.
            If [mskCdFormatacao].Text = "" Then
                If Not supCampoPreenchido([mskCdFormatacao]) Then Exit Sub
            End If
            If [mskCdFormatacao].Text <> "0" Then
                If Not supCampoPreenchido([mskCdFormatacao]) Then Exit Sub
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The repetition list is rebuilt as a new three-column integer container on every
            ' load.
            ListaCamposRepeticao = New clsContainer
            ListaCamposRepeticao.AddField("IndicePai", enuContainerDataType.Integer)
            ListaCamposRepeticao.AddField("TipoRegistro", enuContainerDataType.Integer)
            ListaCamposRepeticao.AddField("Indice", enuContainerDataType.Integer)

            ' The counters start at zero here. The accumulator counter is later raised to the
            ' stored maximum, and both are advanced for rows that have no stored number.
            locContaCampoAcumulador = 0
            locContaCampoFormula = 0
            locIndexOBJ = 0


            ' The code goes through Val before it is concatenated, so "15" yields "cdFormatacao =
            ' 15", and text with no leading digits becomes 0.
            glbSQL = "SELECT * FROM Gerador"
            glbSQL = glbSQL & " WHERE cdFormatacao = " & Val(mskCdFormatacao.Text)
            glbSQL = glbSQL & " AND   cdTipoFormatacao = " & glbTipoFormatacao

            ' A return of 0 from supCreateRecordset ends the load before the form is touched.
            If ModSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpGerador) = 0 Then Exit Sub

            ' Permission is checked only for a code that already exists and is above zero. On
            ' refusal the recordset is closed, focus goes back to the code and the cursor is
            ' restored before leaving.
            If (snpGerador.EOF = False) And (Val(mskCdFormatacao.Text) > 0) Then
                If Not BuscaPermissaoGerador(glbCdUsuario, mskCdFormatacao.Text) Then
                    SULibrary.modSULIB.supSMsgBox("Usuário sem permissão para parametrizar este relatório!", vbOKOnly + vbExclamation)
                    snpGerador.Close()
                    SULibrary.modSULIB.supVoltaCampo(mskCdFormatacao)
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If

            picTabs.Enabled = True

            ' A new code gets the default line counts. An existing one copies its stored size,
            ' counts, description and file name, and a null file name becomes an empty string.
            If snpGerador.EOF Then
                txtNrRegistrosHeader.Text = NrPadraoDeLinhas
                txtNrRegistrosDetalhe.Text = NrPadraoDeLinhas
                txtNrRegistrosTrailer.Text = NrPadraoDeLinhas
            Else
                LocnrTamanhoRegistro = snpGerador!nrTamanhoRegistro.Value
                txtdsFormatacao.Text = snpGerador!dsFormatacao.Value
                txtNrTamanhoRegistro.Text = snpGerador!nrTamanhoRegistro.Value
                txtNrRegistrosHeader.Text = snpGerador!nrRegistrosHeader.Value
                txtNrRegistrosDetalhe.Text = snpGerador!nrRegistrosDetalhe.Value
                txtNrRegistrosTrailer.Text = snpGerador!nrRegistrosTrailer.Value
                txtdsArquivo.Text = If(IsNull(snpGerador!dsArquivo.Value), "", Trim(CStr(snpGerador!dsArquivo.Value)))

                sbbButtonBar.ButtonEnabled("Copia") = True
            End If
            snpGerador.Close()

            Call MoveCampoBaseDadosGerador()

            ' A blank size or line count falls back to its default before CInt, because CInt
            ' cannot convert an empty string.
            txtNrTamanhoRegistro.Text = If([txtNrTamanhoRegistro].Text = "", CStr(NrPadraoDeColunas), [txtNrTamanhoRegistro].Text)
            txtNrRegistrosHeader.Text = If([txtNrRegistrosHeader].Text = "", CStr(NrPadraoDeLinhas), [txtNrRegistrosHeader].Text)
            Call AjustaPicImpressaoHeader(CInt(txtNrRegistrosHeader.Text), CInt(txtNrTamanhoRegistro.Text))

            txtNrRegistrosDetalhe.Text = If(txtNrRegistrosDetalhe.Text = "", CStr(NrPadraoDeLinhas), txtNrRegistrosDetalhe.Text)
            Call AjustaPicImpressaoDetalhe(CInt(txtNrRegistrosDetalhe.Text), CInt(txtNrTamanhoRegistro.Text))

            txtNrRegistrosTrailer.Text = If(txtNrRegistrosTrailer.Text = "", CStr(NrPadraoDeLinhas), txtNrRegistrosTrailer.Text)
            Call AjustaPicImpressaoTrailer(CInt(txtNrRegistrosTrailer.Text), CInt(txtNrTamanhoRegistro.Text))

            'Carrega a variavel global de campo acumulador
            glbSQL = "SELECT max(nrCampoAcumulador) as maior FROM GeradorCampo "
            glbSQL = [glbSQL] & " WHERE cdFormatacao = " & Val([mskCdFormatacao].Text)
            glbSQL = [glbSQL] & " AND   cdTipoFormatacao = " & glbTipoFormatacao

            ' This call passes no recordset argument, and its result is read from glbSnapShot.
            If ModSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) = 0 Then Exit Sub

            ' MAX returns one row with a null value when no fields exist, so the counter stays 0
            ' in that case.
            If Not glbSnapShot.EOF Then
                locContaCampoAcumulador = If(IsNull(glbSnapShot!maior.Value), 0, CDbl(glbSnapShot!maior.Value))
            End If
            glbSnapShot.Close()

            ' Only fields with cdCampo above 9000, or those listed in campobasedadosGerador, are
            ' loaded. The ORDER BY sets the order in which TabPosicaoCampo is filled and
            ' MontaLayOut is called.
            glbSQL = "SELECT * FROM GeradorCampo "
            glbSQL = [glbSQL] & " WHERE cdFormatacao = " & Val([mskCdFormatacao].Text)
            glbSQL = [glbSQL] & " AND   cdTipoFormatacao = " & glbTipoFormatacao
            glbSQL = [glbSQL] & " AND (cdCampo > 9000"
            glbSQL = [glbSQL] & " or cdCampo in (select cdCampo from campobasedadosGerador))"
            glbSQL = [glbSQL] & " ORDER BY cdTipoRegistro, nrSequenciaTipoRegistro, nrColuna, nrSequencia"

            If ModSUSQL.supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpGeradorCampo) = 0 Then Exit Sub

            ' After this ReDim, index 0 is the empty slot that the first type 2 row fills.
            ReDim glbCampoAcumuladorGerador(0)

            If Not snpGeradorCampo.EOF Then
                locRegistroExiste = True
                sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, True, False)
                Do While Not snpGeradorCampo.EOF
                    ' Each row adds one slot at the end of TabPosicaoCampo and fills that last
                    ' slot. The array is not cleared here, so rows are added after whatever it
                    ' already holds.
                    ReDim Preserve TabPosicaoCampo(UBound6(TabPosicaoCampo, 1) + 1)

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrTabelaVariavel = If(IsNull(snpGeradorCampo!nrTabelaVariavel.Value), 0, CInt(snpGeradorCampo!nrTabelaVariavel.Value))

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).tpCampo = snpGeradorCampo!tpCampo.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrDecimaisCampo = snpGeradorCampo!nrDecimaisCampo.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdFormatacao = snpGeradorCampo!cdFormatacao.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdTipoFormatacao = snpGeradorCampo!cdTipoFormatacao.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdTipoRegistro = snpGeradorCampo!cdTipoRegistro.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrSequenciaTipoRegistro = snpGeradorCampo!nrSequenciaTipoRegistro.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrSequencia = snpGeradorCampo!nrSequencia.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdCampo = snpGeradorCampo!cdCampo.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrLinha = snpGeradorCampo!nrLinha.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrColuna = snpGeradorCampo!nrColuna.Value

                    ' A null description or mask is stored as a single space, not an empty string.
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsCampo = If(IsNull(snpGeradorCampo!dsCampo.Value), " ", CStr(snpGeradorCampo!dsCampo.Value))
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsMascaraCampo = If(IsNull(snpGeradorCampo!dsMascaraCampo.Value), " ", CStr(snpGeradorCampo!dsMascaraCampo.Value))

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrTamanhoCampo = snpGeradorCampo!nrTamanhoCampo.Value
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrRepeticoes = If(IsNull(snpGeradorCampo!nrRepeticoes.Value), 0S, CShort(snpGeradorCampo!nrRepeticoes.Value))
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inRepeteRegistro = If(IsNull(snpGeradorCampo!inRepeteRegistro.Value), "N", CStr(snpGeradorCampo!inRepeteRegistro.Value))

                    ' A null or zero formula number takes the next counter value, and a stored
                    ' number is kept. The check below then raises the counter to the highest
                    ' number seen. For example, rows holding null, 5 and null get 1, 5 and 6.
                    If IsNull(snpGeradorCampo!nrCampoFormula.Value) Then
                        locContaCampoFormula = locContaCampoFormula + 1
                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula = locContaCampoFormula
                    ElseIf CInt(snpGeradorCampo!nrCampoFormula.Value) = 0 Then
                        locContaCampoFormula = locContaCampoFormula + 1
                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula = locContaCampoFormula
                    Else
                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula = snpGeradorCampo!nrCampoFormula.Value
                    End If

                    If TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula > locContaCampoFormula Then locContaCampoFormula = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoFormula

                    ' A null or zero accumulator number takes the next value after the stored
                    ' maximum. If the maximum is 3 and two rows have null, they get 4 and 5.
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = If(IsNull(snpGeradorCampo!nrCampoAcumulador.Value), 0, CDbl(snpGeradorCampo!nrCampoAcumulador.Value))
                    If IsNull(snpGeradorCampo!nrCampoAcumulador.Value) OrElse CInt(snpGeradorCampo!nrCampoAcumulador.Value) = 0 Then
                        locContaCampoAcumulador = locContaCampoAcumulador + 1
                        TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador = locContaCampoAcumulador
                    End If

                    ' When nrSeqCampoAcumulador is null, the row's own nrSequencia is used
                    ' instead.
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrSeqCampoAcumulador = If(IsNull(snpGeradorCampo!nrSeqCampoAcumulador.Value), CShort(snpGeradorCampo!nrSequencia.Value), CShort(snpGeradorCampo!nrSeqCampoAcumulador.Value))
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).vlConteudo = If(IsNull(snpGeradorCampo!vlConteudo.Value), 0S, CShort(snpGeradorCampo!vlConteudo.Value))
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).inAlinhamento = If(IsNull(snpGeradorCampo!inAlinhamento.Value), "E", CStr(snpGeradorCampo!inAlinhamento.Value))

                    ' MontaLayOut gets the record type of the row, or 1 when that type is null.
                    Call MontaLayOut(If(IsNull(snpGeradorCampo!cdTipoRegistro.Value), 1, CInt(snpGeradorCampo!cdTipoRegistro.Value)))

                    ' A type 2 row is written into the current last slot of
                    ' glbCampoAcumuladorGerador, and the array then grows. This leaves one empty
                    ' slot at the end after each such row.
                    If CInt(snpGeradorCampo!cdTipoRegistro.Value) = 2 Then
                        glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).nrCampoAcumulador = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador
                        glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).dsCampoAcumulador = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsCampo
                        glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1)).nrSeqCampoAcumulador = TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrCampoAcumulador
                        ReDim Preserve glbCampoAcumuladorGerador(UBound6(glbCampoAcumuladorGerador, 1) + 1)
                    End If

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).cdVerba = If(IsNull(snpGeradorCampo!cdVerba.Value), 0S, CShort(snpGeradorCampo!cdVerba.Value))
                    ' A null formula is stored as "& #".
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).dsFormula = If(IsNull(snpGeradorCampo!dsFormula.Value), "& #", CStr(snpGeradorCampo!dsFormula.Value))

                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).nrClassificacao = If(IsNull(snpGeradorCampo!nrClassificacao.Value), 0S, CShort(snpGeradorCampo!nrClassificacao.Value))
                    TabPosicaoCampo(UBound6(TabPosicaoCampo, 1)).tpClassificacao = If(IsNull(snpGeradorCampo!tpClassificacao.Value), 0S, CShort(snpGeradorCampo!tpClassificacao.Value))

                    snpGeradorCampo.MoveNext()
                Loop
            End If
            snpGeradorCampo.Close()

            [mskCdFormatacao].Enabled = False
            ' Saving depends on supPermiteGravacao and is re-evaluated on every load.
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)

            VBLibrary.VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call MostraBarraDeCampos()
            ' A blank code stops here, so the button and tab changes below are skipped.
            If Trim([mskCdFormatacao].Text) = "" Then Exit Sub

            ' Code "0" has its save and delete buttons turned off here.
            If [mskCdFormatacao].Text = "0" Then
                sbbButtonBar.ButtonEnabled("Grava") = False
                sbbButtonBar.ButtonEnabled("Exclui") = False
            End If

            sbbButtonBar.ButtonEnabled("Limpa") = True
            sbbButtonBar.ButtonEnabled("Copia") = True
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, True, False)

            ' The first tab is shown and focus returns to the form once loading is done.
            TrocaTab(picTabs, 0)

            Call MyBase.SetFocus()

        Catch ex As Exception
            ' Any exception in the load is passed to supTrataErro along with Err.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The description must pass validation and must not be left empty.
    ''' </summary>
    Private Sub txtdsFormatacao_Leave() Handles txtdsFormatacao.Leave
        Try

            If Not supValidaCampo([txtdsFormatacao]) Then Exit Sub

            If Not supCampoPreenchido([txtdsFormatacao]) Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The file name is trimmed and may be left empty. When filled, it must have no dot (no
    ''' extension) and only letters A–Z and digits, checked without regard to case.
    ''' </summary>
    Private Sub txtdsArquivo_Leave() Handles txtdsArquivo.Leave
        Try


            Dim i As Integer
            Dim legal As String = ""
            If Not supValidaCampo([txtdsArquivo]) Then Exit Sub

            txtdsArquivo.Text = Trim(txtdsArquivo.Text)

            If txtdsArquivo.Text = "" Then Exit Sub

            If InStr(txtdsArquivo.Text, ".") > 0 Then
                supSMsgBox("Nome do arquivo inválido! A extenção não deve ser informada!", vbOKOnly + vbExclamation)
                supVoltaCampo(txtdsArquivo)
                Exit Sub
            End If

            ' Each character is upper-cased and searched in this list, so lowercase letters pass.
            ' A name like "Folha_01" fails at the underscore.
            legal = "ABCDEFGHIJKLMNOPQRSTUVWXYZ0123456789"


            ' The loop stops at the first character not in the list, so only one message is shown
            ' and focus goes back to the field.
            For i = 1 To VBLibrary.VB6Methods.Len6(txtdsArquivo.Text)
                If (InStr(legal, UCase(Mid(txtdsArquivo.Text, i, 1))) = 0) Then
                    supSMsgBox("Nome do arquivo inválido!", vbOKOnly + vbExclamation)
                    supVoltaCampo(txtdsArquivo)

                    Exit For
                End If
            Next i


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


End Class
