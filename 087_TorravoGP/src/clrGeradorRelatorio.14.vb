' Handlers and helpers for a report generator screen. Leaving the formatting code field loads the
' Gerador row: it sets the header, detail and trailer record counts, the output file name and
' format, and then calls CarregaCamposFiltroRel, which fills ArrayFiltroRel. That array is read by
' trgCondicao_Fetch and written by trgCondicao_CellValidate. glbSQL carries both query text and
' messages: VerificaHabilitacao leaves a warning in it, and mskdtRef_Leave displays it. snpGerador
' is reused for two queries, so it is closed before it is reopened.
#Region "Imports"

Imports GP
Imports System.Math
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

#End Region

Partial Public Class clrGeradorRelatorio
    Inherits SUControlador

#Region "Declarations"

    'TOTALIZADOR CAMPO 

    'Variaveis Referente Ao Status Do Arquivo: TRUE - Arquivo Sem Nome / FALSE - Arquivo Com Nome

    'Apresentação de formato de salvar

#End Region

    Public Sub mskCdFormatacao_Leave()
        Try

            ' Every branch below clears Description. Code "0" is the only value that skips the
            ' required-field check, so formatting 0 can be loaded without that prompt.
            If Not supValidaCampo(mskCdFormatacao) Then Exit Sub

            'DESCRIÇÃO DO CÓDIGO DE FORMATAÇÃO

            If mskCdFormatacao.Text = "" Then
                mskCdFormatacao.Description = ""
                If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub
            Else
                If mskCdFormatacao.Text = "0" Then
                    mskCdFormatacao.Description = ""
                Else
                    mskCdFormatacao.Description = ""
                    If Not supCampoPreenchido(mskCdFormatacao) Then Exit Sub
                End If
            End If

            ' The "accumulate values per person" option only makes sense when this formatting uses
            ' at least one of fields 122, 123 or 124. Otherwise the option is disabled and
            ' unchecked, so a stale tick cannot carry over from a previously loaded code.
            glbSQL = "select top 1 cdFormatacao"
            glbSQL &= " From geradorcampo"
            glbSQL &= " where cdFormatacao = " & mskCdFormatacao.Text
            glbSQL &= " and cdCampo in (122,123,124)"
            If Not supCreateRecordset _
                  (glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma,
                   snpGerador) Then Exit Sub

            If Not snpGerador.EOF Then
                chkAcumularValoresPorPessoa.Enabled = True
            Else
                chkAcumularValoresPorPessoa.Enabled = False
                chkAcumularValoresPorPessoa.Value = 0
            End If
            snpGerador.Close()

            ' Reset first, so the counts are zero if the lookup below fails or finds nothing.
            nrRegCabecalho = 0
            nrRegDetalhe = 0
            nrRegRodape = 0

            glbSQL = "Select * from Gerador where "
            glbSQL &= " CdFormatacao = " & mskCdFormatacao.Text
            glbSQL &= " and CdTipoFormatacao = " & glbTipoFormatacao
            If Not supCreateRecordset _
                  (glbSQL, 0,
                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma,
                   snpGerador) Then Exit Sub
            If snpGerador.EOF Then
                supSMsgBox("Código de formatação inexistente!", vbExclamation)
                snpGerador.Close()
                supVoltaCampo(mskCdFormatacao)
                Exit Sub
            End If


            ' The permission check is skipped for code 0 and for negative values; Val gives 0 for
            ' non-numeric text.
            If Val(mskCdFormatacao.Text) > 0 Then
                If Not BuscaPermissaoGerador(glbCdUsuario, mskCdFormatacao.Text) Then
                    supSMsgBox("Usuário sem permissão para emitir este relatório!", vbExclamation)
                    snpGerador.Close()
                    supVoltaCampo(mskCdFormatacao)
                    Exit Sub
                End If
            End If


            mskCdFormatacao.Description = snpGerador("dsFormatacao").Value

            nrRegCabecalho = snpGerador("nrRegistrosHeader").Value
            nrRegDetalhe = snpGerador("nrRegistrosDetalhe").Value
            nrRegRodape = snpGerador("nrRegistrosTrailer").Value


            ' A blank or null dsArquivo marks the output as unnamed. The user then picks the
            ' format, and the combo falls back to its first item when empty.
            If IsNull(snpGerador("dsArquivo").Value) Or Trim(vbNullString & snpGerador("dsArquivo").Value) = "" Then

                txtdsArquivo.Clear()
                ArquivoDeSaidaSemNome = True

                'OBJETIVO: AUTOAJUSTAR O CAMPO (FORMATO DE SAÍDA) 
                'SEMPRE QUE O COMBO ESTÁ MUNIDO "VAZIO" E SEMPRE FICA NAQUELE AJUSTE (.txt)

                cbFormatoSaida.Enabled = True

                If String.IsNullOrEmpty(cbFormatoSaida.Text) Then
                    cbFormatoSaida.ListIndex = 0
                End If

            Else
                ArquivoDeSaidaSemNome = False

                'VERIFICANDO SE O FORMATO SELECIONADO SERÁ XML(EXTENSÃO)
                'OU TXT, A PARTIR DISTO, O CAMPO (FORMATO DE SAÍDA) SERÁ DESABILITADO
                'SE E SOMENTE SE A EXTENSÃO ESCOLHIDA, FOR IGUAL A XML

                If funVerificaXML(mskCdFormatacao.Text, glbTipoFormatacao) Then
                    cbFormatoSaida.Enabled = False
                    cbFormatoSaida.Text = FORMATO_SAIDA_XML
                    txtdsArquivo.Text = snpGerador("dsArquivo").Value & ".xml"

                    'OBJETIVO: AUTOAJUSTAR O CAMPO (FORMATO DE SAÍDA) SOMENTE SE O APROVEITADOR
                    'IDENTIFICAR OUTRO PADRÃO DE EXTENSÃO DIFERENTE DE (.XML) SOUBESSE

                Else
                    If String.IsNullOrEmpty(cbFormatoSaida.Text) Then
                        cbFormatoSaida.ListIndex = 0
                    End If

                    cbFormatoSaida.Enabled = True
                    If cbFormatoSaida.Text = FORMATO_SAIDA_TXT Then
                        txtdsArquivo.Text = snpGerador("dsArquivo").Value & ".txt"
                    Else
                        txtdsArquivo.Text = snpGerador("dsArquivo").Value & ".xls"
                    End If

                End If

            End If


            snpGerador.Close()

            ' The dependent options are recalculated only after the format combo has its final
            ' value. The field is then locked, so the loaded filter fields cannot drift from a
            ' different code.
            chkUmOitavo.Value = 0
            HabilitaDesabilitaOpcoesConformeFormatoSaida()

            CarregaCamposFiltroRel()
            mskCdFormatacao.Enabled = False

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Public Sub mskdtRef_Enter()
        Try
            If mskDtRef.Text = "" Then
                ' Pre-fills the field with the payroll reference month, for example "03/2024",
                ' only when it is empty.
                mskDtRef.Text = Format6(glbDtRef, "mm/yyyy", 0, 0)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskdtRef_Leave()
        Try

            ' Skips validation while focus is moving to the calculation type combo, so the user
            ' can change the type before the month is checked.
            If MyBase.Form.ActiveControl6 Is cboTipoCalculo Then Exit Sub
            If Not supValidaCampo(mskDtRef) Then Exit Sub

            If mskDtRef.Text <> "" Then
                ' The field holds only month/year, so "01/" is prefixed to make a full date for
                ' validation and formatting.
                If Not IsDate6("01/" & mskDtRef.Text) Then
                    supSMsgBox("Data inválida " & mskDtRef.Text & "!", vbInformation)
                Else
                    ' "yyyy/mm" strings compare correctly as text because both parts are
                    ' zero-padded; for example "2023/11" < "2024/01". For calculation types 5, 6,
                    ' 7, 2 and 3 the only check is a warning when the month is before the payroll
                    ' month.
                    If locTipoCalculo = 5 Or
                       locTipoCalculo = 6 Or
                       locTipoCalculo = 7 Or
                       locTipoCalculo = 2 Or
                       locTipoCalculo = 3 Then
                        If Format6("01/" & mskDtRef.Text, "yyyy/mm", 0, 0) < Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                            supSMsgBox("Mês/Ano de Referência menor que da folha!", vbExclamation)
                        End If
                    Else
                        ' Combo index 1 requires an earlier month. When the month is earlier,
                        ' calculation type 10 is looked up; a nonzero result means nothing is
                        ' enabled, and glbSQL then holds the message set by VerificaHabilitacao.
                        If cboTipoCalculo.ListIndex = 1 Then
                            If Format6("01/" & mskDtRef.Text, "yyyy/mm", 0, 0) < CStr(Format6(glbDtRef, "yyyy/mm", 0, 0)) Then
                                If VerificaHabilitacao(10, mskDtRef.Text, cboSqHabilitacao) Then
                                    supSMsgBox(glbSQL, vbExclamation)
                                End If
                            Else
                                supSMsgBox("Mês/Ano de Referência deve ser menor que da folha para cálculo complementar!", vbExclamation)
                            End If
                        ElseIf cboTipoCalculo.ListIndex = 0 Then
                            If Format6("01/" & mskDtRef.Text, "yyyy/mm", 0, 0) < CStr(Format6(glbDtRef, "yyyy/mm", 0, 0)) Then
                                supSMsgBox("Mês/Ano de Referência informado menor do que o Mês/Ano de Referência da folha para cálculo mensal!", vbExclamation)
                            End If
                        Else
                            If VerificaHabilitacao(8, mskDtRef.Text, cboSqHabilitacao) Then
                                supSMsgBox(glbSQL, vbExclamation)
                            End If
                        End If
                    End If
                End If
            Else
                supSMsgBox("Informe a data de referência do movimento!", vbExclamation)
                Exit Sub
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Reads the column named by PCampo for field PcdCampo from the general database, not the
    ''' company one. If the value contains a dot, the text after the first dot is returned, for
    ''' example "Tabela.nmCampo" gives "nmCampo". A null value gives a single space, and a missing
    ''' row or failed query gives "".
    ''' </summary>
    Private Function ProcuraCampoBaseDadosGerador(ByVal PcdCampo, ByVal PCampo) As String
        Dim locCampoBase, locSQL As String

        'LOCALIZA O CAMPO NA BASE DA EMPRESA
        locSQL = "SELECT * FROM CampoBaseDadosGerador "
        locCampoBase = ""

        If Not supCreateRecordset(locSQL & " WHERE cdcampo = " & PcdCampo, 0, _
                             glbDatabase, glbDataBaseODBC, TipoRecordset.Somente_Leitura, glbPlataforma) Then Return locCampoBase

        ' glbSnapShot is the shared recordset filled by supCreateRecordset when no recordset
        ' argument is passed.
        If Not glbSnapShot.EOF Then
            If InStr(glbSnapShot(PCampo).Value, ".") > 0 Then
                locCampoBase = Mid(glbSnapShot(PCampo).Value, InStr(glbSnapShot(PCampo).Value, ".") + 1)
            Else
                locCampoBase = If(IsNull(glbSnapShot(PCampo).Value), " ", glbSnapShot(PCampo).Value)
            End If
        End If
        glbSnapShot.Close()
        ProcuraCampoBaseDadosGerador = locCampoBase
    End Function

    ''' <summary>
    ''' Closes a break at level PIndiceCampo and every deeper level. Totals are rolled upward from
    ''' the deepest level, so each level already holds its children when it is added to its parent.
    ''' For example, with upper bound 3 and index 2, level 3 goes into 2, then level 2, which now
    ''' includes 3, goes into 1. PIndiceCampo must be at least 1 because index-1 is accessed.
    ''' </summary>
    Private Sub SomaQuebraCampo(ByVal PIndiceCampo As System.Int16)
        Dim c_Quebra_Campo As System.Int16
        Dim Aux As System.Int16

        'SOMA AOS TOTALIZADORES
        For c_Quebra_Campo = UBound6(locTotalQuebraCampo, 1) To PIndiceCampo Step -1
            locTotalQuebraCampo(c_Quebra_Campo - 1).valor1 = locTotalQuebraCampo(c_Quebra_Campo - 1).valor1 + locTotalQuebraCampo(c_Quebra_Campo).valor1
            locTotalQuebraCampo(c_Quebra_Campo - 1).valor2 = locTotalQuebraCampo(c_Quebra_Campo - 1).valor2 + locTotalQuebraCampo(c_Quebra_Campo).valor2
            locTotalQuebraCampo(c_Quebra_Campo - 1).reglidos = locTotalQuebraCampo(c_Quebra_Campo - 1).reglidos + locTotalQuebraCampo(c_Quebra_Campo).reglidos

            ' Besides valor1, valor2 and the record count, each level carries 100 extra value
            ' slots, indexed 1 to 100.
            For Aux = 1 To 100
                locTotalQuebraCampo(c_Quebra_Campo - 1).Valor(Aux) = locTotalQuebraCampo(c_Quebra_Campo - 1).Valor(Aux) + locTotalQuebraCampo(c_Quebra_Campo).Valor(Aux)
            Next
        Next
        'IMPRIME
        ImprimeTotaisQuebraCampo(PIndiceCampo)

        'LIMPA TOTAL
        For c_Quebra_Campo = UBound6(locTotalQuebraCampo, 1) To PIndiceCampo Step -1
            locTotalQuebraCampo(c_Quebra_Campo).valor1 = 0
            locTotalQuebraCampo(c_Quebra_Campo).valor2 = 0
            locTotalQuebraCampo(c_Quebra_Campo).reglidos = 0

            For Aux = 1 To 100
                locTotalQuebraCampo(c_Quebra_Campo).Valor(Aux) = 0
            Next
        Next


    End Sub

    ''' <summary>
    ''' Rewrites the shared locLinha in place, dropping CR, LF, backspace and tab characters. For
    ''' example, "A" &amp; vbTab &amp; "B" &amp; vbCrLf becomes "AB".
    ''' </summary>
    Private Sub TiraEnterGerador()
        Dim pos As System.Int16
        Dim locNovaLinha As String

        locNovaLinha = ""

        For pos = 1 To Len6(locLinha)

            If Not (Mid(locLinha, pos, 1) = vbCr Or Mid(locLinha, pos, 1) = vbLf Or Mid(locLinha, pos, 1) = vbBack Or Mid(locLinha, pos, 1) = vbTab) Then
                locNovaLinha = locNovaLinha & Mid(locLinha, pos, 1)
            End If

        Next

        locLinha = locNovaLinha

    End Sub

    Public Sub trgCondicao_CellChange()
        Try
            supTGCellChange(trgCondicao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgCondicao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgCondicao.Fetch
        Try
            ' An upper bound of 0 means no filter fields were loaded. Value is then left as the
            ' grid passed it.
            If UBound6(ArrayFiltroRel, 1) = 0 Then Exit Sub

            ' Grid columns 1 to 4 map directly to the first index of ArrayFiltroRel, and the grid
            ' row is the second index. Slots 5, 6 and 7 hold the field type, length and decimals,
            ' and are never shown.
            Select Case Col
                Case 1
                    Value = ArrayFiltroRel(1, Row)
                Case 2
                    Value = ArrayFiltroRel(2, Row)
                Case 3
                    Value = ArrayFiltroRel(3, Row)
                Case 4
                    Value = ArrayFiltroRel(4, Row)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgCondicao_Enter()
        Try
            supTGGotFocus(trgCondicao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgCondicao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgCondicao.CellValidate
        Dim locMaskFormat As String
        Try

            If Not supValidaCampo(trgCondicao) Then Exit Sub

            Select Case Col
                Case 3
                    ' A blank operator defaults to equality. Only the six comparison operators
                    ' listed are accepted. On rejection the cell edit is cancelled and the cursor
                    ' is sent to the start of the text.
                    If Value = "" Then
                        Value = "="
                    End If
                    If Value <> "=" And
                       Value <> ">" And
                       Value <> "<" And
                       Value <> "<>" And
                       Value <> ">=" And
                       Value <> "<=" Then

                        supSMsgBox("Operador matemático inválido!", vbExclamation)
                        modRotinas.SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If
                    ArrayFiltroRel(3, Row) = Value
                    trgCondicao.Refresh(Row)

                Case 4
                    ' A cleared value is stored as a single space for non-numeric fields. Numeric
                    ' fields get a zero with their decimal places instead, for example "0,00" for
                    ' 2 decimals, using a comma separator.
                    If Value = "" Then
                        ArrayFiltroRel(4, Row) = " "

                        If ArrayFiltroRel(5, Row) = "N" Then
                            If ArrayFiltroRel(7, Row) = "0" Then
                                ArrayFiltroRel(4, Row) = "0"
                            Else
                                ArrayFiltroRel(4, Row) = "0," & String6(Val(ArrayFiltroRel(7, Row)), "0")
                            End If
                        End If

                        trgCondicao.Refresh(Row)
                        Exit Sub
                    Else
                        If ArrayFiltroRel(5, Row) = "D" Then
                            If Not IsDate6(Value) Then
                                supSMsgBox("Valor informado para o campo '" & ArrayFiltroRel(2, Row) & "'" &
                                           " é inválido!", vbExclamation)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                        ' Numeric input is reformatted to the field's length. With 0 decimals the
                        ' mask is length "&" characters. Otherwise, 2 characters are reserved for
                        ' the leading zero and the point; for example, length 10 and 2 decimals
                        ' give "######" & "0.00".
                        If ArrayFiltroRel(5, Row) = "N" Then
                            If Not IsNumeric6(Value) Then
                                supSMsgBox("Valor informado para o campo '" & ArrayFiltroRel(2, Row) & "'" &
                                           " é inválido!", vbExclamation)
                                modRotinas.SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If

                            If ArrayFiltroRel(7, Row) = "0" Then
                                locMaskFormat = String6(CShort(ArrayFiltroRel(6, Row)), "&")
                            Else
                                locMaskFormat = String6(CShort(ArrayFiltroRel(6, Row)) - (2 + CShort(ArrayFiltroRel(7, Row))), "#") _
                                            & "0." & String6(CShort(ArrayFiltroRel(7, Row)), "0")
                            End If

                            ArrayFiltroRel(4, Row) = Format6(Value, locMaskFormat, 0, 0)
                        Else
                            ' Fields typed D reach here only after passing the date check and are
                            ' stored exactly as typed, as are types other than N.
                            ArrayFiltroRel(4, Row) = Value
                        End If

                    End If
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Sub

    ''' <summary>
    ''' Fills PComboBox with the sequence numbers of non-excluded calculations of type PCalculo for
    ''' the month in PData, selecting the first one. It returns -1 and leaves a message in glbSQL
    ''' when none exist. It returns 0 when some exist or when the query cannot be opened, and
    ''' callers treat 0 as "no warning".
    ''' </summary>
    Private Function VerificaHabilitacao(ByVal PCalculo, ByVal PData, ByVal PComboBox) As System.Int16

        VerificaHabilitacao = 0

        glbSQL = "Select * from HabilitacaoCalculo "
        ' The date is written as #mm/dd/yyyy# so the month is read first regardless of the form's
        ' day-first input.
        glbSQL &= " where HabilitacaoCalculo.dtCompetencia = #" & Format6("01/" & PData, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " and HabilitacaoCalculo.inSituacao <> 'E'"
        glbSQL &= " and HabilitacaoCalculo.tpCalculo =" & PCalculo

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura, glbPlataforma, snpWork) Then Exit Function

        If snpWork.EOF Then
            VerificaHabilitacao = -1
            glbSQL = "Não há cálculo de " & cboTipoCalculo.Text & " habilitado!"
        Else
            PComboBox.Clear()
            Do While Not snpWork.EOF
                PComboBox.AddItem(snpWork("sqHabilitacao"))
                snpWork.MoveNext()
            Loop
            PComboBox.ListIndex = 0
        End If


    End Function
    ''' <summary>
    ''' With parTrue, each checkbox is only enabled, when its installation flag is set; an already
    ''' enabled box is never disabled here. With parFalse, both boxes are unchecked and disabled.
    ''' </summary>
    Private Sub HabilitaCheckboxInstalacaoFerias13(ByVal parTrue As Boolean)
        Dim locSnapShotFerias As DAORecordset

        If parTrue Then
            'Identifica se devem ser exibidas as opções de ferias 13 e rescisao conforme parametro de instalação de não transita
            glbSQL = "Select INSTALACAO13SALARIO.inNaoTransita13Folha as inNaoTransita13Folha, INSTALACAORESCISAO.inNaoTransitaRescFolha as inNaoTransitaRescFolha "
            glbSQL &= " FROM INSTALACAO13SALARIO, INSTALACAORESCISAO "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Somente_Leitura,
                                  glbPlataforma, locSnapShotFerias) Then Exit Sub
            If Not locSnapShotFerias.EOF Then
                If CBool(locSnapShotFerias("inNaoTransita13Folha").Value) Then
                    chkAgrupaTipoCalculo13NaoTransita.Enabled = True
                End If
                If CBool(locSnapShotFerias("inNaoTransitaRescFolha").Value) Then
                    chkAgrupaTipoCalculoRescisaoNaoTransita.Enabled = True
                End If
                locSnapShotFerias.Close()
            End If
        Else
            chkAgrupaTipoCalculo13NaoTransita.Value = 0
            chkAgrupaTipoCalculoRescisaoNaoTransita.Value = 0
            chkAgrupaTipoCalculo13NaoTransita.Enabled = False
            chkAgrupaTipoCalculoRescisaoNaoTransita.Enabled = False
        End If

    End Sub
End Class
