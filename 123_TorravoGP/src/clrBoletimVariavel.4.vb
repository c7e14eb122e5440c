' Opens snapshot recordsets filtered by the register-type code typed in mskcdtipocadastro, builds
' an inscription key from the key-structure recordset, and loads the boletim field parameters into
' TabBoletim, the six per-tab ficha arrays and the tgrBoletim grids. The methods share class-level
' state: glbSQL, the snp recordsets and the TabBoletim arrays. funCriaSnapshot checks the
' register-type code with funCodigoNumerico before putting it into SQL text. funMontaChaveInscri
' and funMoveParametrosBoletimForm expect their recordsets to be open already. funMontaChaveInscri
' also relies on funProcuraConteudoCampo to supply each field's content.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods

Imports SULibrary
Imports SUControls
Imports Torravo.Comum.modComum

Partial Public Class clrBoletimVariavel
    Inherits SULibrary.SUControlador

#Region "Variaveis Globais"


    'Definição da Tabela de Boletim e Fichas.

    'Recordsets do Boletim.

#End Region

    ''' <summary>
    ''' Matches pnmTabela against a fixed list of names and opens the matching recordset into its
    ''' own class-level variable. It returns 0 on success, including when no name matches. It
    ''' returns SUFail when the code is not numeric or the open fails. PParametro is passed through
    ''' unchanged, while the recordset kind is always daOpenSnapshot.
    ''' </summary>
    Private Function funCriaSnapshot(pnmTabela As String, PParametro As Short) As Short
        'funCriaSnapshot = 0 - OK
        'funCriaSnapshot = -1 - Erro
        'Tipos de Parâmetro:
        '                   0-dbOpenTable
        '                   1-dbOpenDynaset

        funCriaSnapshot = 0

        ' The code is put straight into SQL text and into table names, so anything other than
        ' plain digits stops here before any query is built.
        If Not funCodigoNumerico(mskcdtipocadastro.Text) Then
            funCriaSnapshot = SUFail
            Exit Function
        End If

        ' Each branch builds glbSQL, opens one recordset and leaves at once, so only the first
        ' matching name is handled.
        If pnmTabela = "CadastroPadrao" Then
            glbSQL = "Select * from CadastroPadrao"
            glbSQL = glbSQL & " WHERE CadastroPadrao.cdTipoCadastro = " & mskcdtipocadastro.Text
            glbSQL = glbSQL & " AND CadastroPadrao.cdUsuario = " & glbCdUsuario
            ' CadastroPadrao and the per-type default table are also filtered by the current user,
            ' so each user gets their own default rows.
            If supCreateRecordset((glbSQL), PParametro, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.daOpenSnapshot, glbPlataforma, snpCadastroPadrao) = SUFail Then
                funCriaSnapshot = SUFail
            End If

            Exit Function
        End If

        ' The table name carries the code as a suffix: with code "3" this branch answers to
        ' "Var_TabelaPadrao3" and queries that table.
        If pnmTabela = "Var_TabelaPadrao" & mskcdtipocadastro.Text Then
            glbSQL = "Select * from Var_TabelaPadrao" & mskcdtipocadastro.Text
            glbSQL = glbSQL + " WHERE Var_TabelaPadrao" & mskcdtipocadastro.Text & ".cdTipoCadastro = " & mskcdtipocadastro.Text
            glbSQL = glbSQL + " AND Var_TabelaPadrao" & mskcdtipocadastro.Text & ".cdUsuario = " & glbCdUsuario

            If supCreateRecordset((glbSQL), PParametro, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.daOpenSnapshot, glbPlataforma, snpCadastroPadraoN) = SUFail Then
                funCriaSnapshot = SUFail
            End If

            Exit Function
        End If

        ' Cadastro, EnderCorr and ChaveInscricao are filtered only by register type, so every
        ' user's rows come back.
        If pnmTabela = "Cadastro" Then
            glbSQL = "Select * from Cadastro"
            glbSQL = glbSQL + " WHERE Cadastro.cdTipoCadastro =" & mskcdtipocadastro.Text

            If supCreateRecordset((glbSQL), PParametro, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.daOpenSnapshot, glbPlataforma, snpCadastro) = SUFail Then
                funCriaSnapshot = SUFail
            End If

            Exit Function
        End If

        If pnmTabela = "EnderCorr" Then
            glbSQL = "Select * from EnderCorr"
            glbSQL = glbSQL + " WHERE EnderCorr.cdTipoCadastro =" & mskcdtipocadastro.Text

            If supCreateRecordset((glbSQL), PParametro, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.daOpenSnapshot, glbPlataforma, snpEnderCorr) = SUFail Then
                funCriaSnapshot = SUFail
            End If

            Exit Function
        End If

        ' Same suffix rule as the default table: code "3" reads Var_Tabela3 into
        ' snpCadastroVariavel.
        If pnmTabela = "Var_Tabela" & mskcdtipocadastro.Text Then
            glbSQL = "Select * from Var_Tabela" & mskcdtipocadastro.Text
            glbSQL = glbSQL & " WHERE Var_Tabela" & mskcdtipocadastro.Text & ".cdTipoCadastro =" & mskcdtipocadastro.Text

            If supCreateRecordset((glbSQL), PParametro, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.daOpenSnapshot, glbPlataforma, snpCadastroVariavel) = SUFail Then
                funCriaSnapshot = SUFail
            End If

            Exit Function
        End If

        If pnmTabela = "Estabelecimento" Then
            glbSQL = "Select * from Estabelecimento"
            glbSQL = glbSQL & " WHERE Estabelecimento.cdTipoCadastro =" & mskcdtipocadastro.Text

            ' For any code other than "2", snpEstabelecimento is left unopened and the function
            ' still reports 0.
            If mskcdtipocadastro.Text <> "2" Then Exit Function

            If supCreateRecordset((glbSQL), PParametro, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.daOpenSnapshot, glbPlataforma, snpEstabelecimento) = SUFail Then
                funCriaSnapshot = SUFail
            End If

            Exit Function
        End If

        ' With an unknown name, none of the branches runs and the function returns 0 without
        ' opening anything.
        If pnmTabela = "ChaveInscricao" Then
            glbSQL = "Select * from ChaveInscricao"
            glbSQL = glbSQL & " WHERE ChaveInscricao.cdTipoCadastro =" & mskcdtipocadastro.Text

            If supCreateRecordset((glbSQL), PParametro, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.daOpenSnapshot, glbPlataforma, snpChaveInscricao) = SUFail Then
                funCriaSnapshot = SUFail
            End If

            Exit Function
        End If

    End Function


    ''' <summary>
    ''' Accepts only strings made entirely of the digits 0 to 9: "12" passes, while "-1", "1 " and
    ''' "1.5" fail.
    ''' </summary>
    Private Function funCodigoNumerico(pTexto As String) As Boolean
        ' An empty or Nothing code is treated as not numeric, so no SQL is built from it.
        If String.IsNullOrEmpty(pTexto) Then Return False
        For Each locCaractere As Char In pTexto
            If locCaractere < "0"c OrElse locCaractere > "9"c Then Return False
        Next
        Return True
    End Function

    ''' <summary>
    ''' Walks every row of snpEstruturaChaveInscricao in record order. For each row it fetches the
    ''' field's content and cuts a slice from it. The slices are joined into one key string. An
    ''' empty structure gives "".
    ''' </summary>
    Private Function funMontaChaveInscri(PCDTIPOCADASTRO As Object) As String

        Dim locCampo As String
        Dim lociCM As String

        Dim locResultado, locUltChaveMontada As String

        locUltChaveMontada = ""
        locResultado = ""

        ' Starts from the first row whatever position earlier code left the recordset at.
        snpEstruturaChaveInscricao.MoveFirst()

        While Not snpEstruturaChaveInscricao.EOF

            ' PCDTIPOCADASTRO and the row's field number are handed to funProcuraConteudoCampo,
            ' which returns the content to slice.
            lociCM = funProcuraConteudoCampo(PCDTIPOCADASTRO, snpEstruturaChaveInscricao("nrCampoBoletim").Value)

            ' loctpCampo is not declared here, so the choice uses the class-level value as it
            ' stands after the lookup.
            If loctpCampo = "N" Then
                ' Numeric content is zero-padded to the field width before slicing: "42" with
                ' width 5 becomes "00042", and position 2 with 3 bytes yields "004".
                locCampo = Mid(VB6.Format6(lociCM, VB6.String6(snpEstruturaChaveInscricao("vlTamanhoCampo").Value, "0")), snpEstruturaChaveInscricao("inPosicaoInicial").Value, snpEstruturaChaveInscricao("inQtdadeBytes").Value)
            Else
                ' Other content is padded on the right with spaces: "AB" with width 5 becomes "AB
                ' ", and position 1 with 3 bytes yields "AB ".
                locCampo = Mid(lociCM & VB6.String6(snpEstruturaChaveInscricao("vlTamanhoCampo").Value, " "), snpEstruturaChaveInscricao("inPosicaoInicial").Value, snpEstruturaChaveInscricao("inQtdadeBytes").Value)
            End If

            If locResultado = "" Then
                locResultado = locCampo
            Else
                locResultado = locResultado & locCampo
            End If

            snpEstruturaChaveInscricao.MoveNext()

        End While

        ' The slices are joined in structure order with no separator, so the key length is the sum
        ' of the inQtdadeBytes values.
        funMontaChaveInscri = locResultado

        ' Rewinds so the next call or any other reader finds the structure recordset at its first
        ' row.
        snpEstruturaChaveInscricao.MoveFirst()

    End Function

    ''' <summary>
    ''' Reads snpCampoBoletim from its current row to EOF, with no MoveFirst, and appends one
    ''' TabBoletim entry per row. Each entry is also linked to the ficha array and grid of its tab.
    ''' It returns -1 when all rows load, or 0 after showing a message for the first row with
    ''' missing parameters. Entries appended before that row stay in the arrays.
    ''' </summary>
    Private Function funMoveParametrosBoletimForm() As Short
        funMoveParametrosBoletimForm = 0

        Dim locMsgCampos As String

        locMsgCampos = ""

        While Not snpCampoBoletim.EOF

            ' The message is rebuilt for each row, so only the current row's problems are
            ' reported.
            locMsgCampos = ""

            'Passando os parâmetros dos campos de Boletim.

            If IsNull(snpCampoBoletim("nrFicha").Value) Then
                ' The first two messages have no leading comma, unlike the later ones, so they
                ' join the text directly.
                locMsgCampos = locMsgCampos + "Nr.da Guia inválido"
            End If

            If IsNull(snpCampoBoletim("nrSequenciaBoletim").Value) Then
                locMsgCampos = locMsgCampos + "Nr.Sequencia inválida"
            End If

            If IsNull(snpCampoBoletim("dsLabelTela").Value) Then
                locMsgCampos = locMsgCampos + ", Label tela"
            End If

            If IsNull(snpCampoBoletim("tpCampo").Value) Then
                locMsgCampos = locMsgCampos + ", Tipo de campo"
            End If

            If IsNull(snpCampoBoletim("vlTamanhoCampo").Value) Then
                locMsgCampos = locMsgCampos + ", Tamanho do campo"
            End If

            If IsNull(snpCampoBoletim("vlDecimaisCampo").Value) Then
                locMsgCampos = locMsgCampos + ", Quantidade de decimais"
            End If

            If IsNull(snpCampoBoletim("idObrigatorio").Value) Then
                locMsgCampos = locMsgCampos + ", Campo obrigatório"
            End If

            If IsNull(snpCampoBoletim("idConsistencia").Value) Then
                locMsgCampos = locMsgCampos + ", Consistência de campo"
            End If

            If IsNull(snpCampoBoletim("idLog").Value) Then
                locMsgCampos = locMsgCampos + ", Log de campo"
            End If

            If IsNull(snpCampoBoletim("vlMinimo").Value) Then
                locMsgCampos = locMsgCampos + ", Valor mínimo"
            End If

            If IsNull(snpCampoBoletim("vlMaximo").Value) Then
                locMsgCampos = locMsgCampos + ", Valor máximo"
            End If

            ' A blank or space-only table or field identifier counts as missing, just like Null.
            If IsNull(snpCampoBoletim("nmTabela").Value) Or Trim(snpCampoBoletim("nmTabela").Value) = "" Then
                locMsgCampos = locMsgCampos + ", Identificação da tabela inexistente"
            End If

            If IsNull(snpCampoBoletim("dsIdentificacaoCampo").Value) Or Trim(snpCampoBoletim("dsIdentificacaoCampo").Value) = "" Then
                locMsgCampos = locMsgCampos + ", Identificação do campo inexistente"
            End If

            If locMsgCampos <> "" Then
                supSMsgBox("Parâmetro(s) do campo " & snpCampoBoletim("nrCampoBoletim").Value & " com valores inválidos em: " & locMsgCampos, vbExclamation + vbOKOnly)
                ' Stops at the first bad row. Rows after it are never read, and the grids are not
                ' disabled or refreshed, because the code after the loop is skipped.
                funMoveParametrosBoletimForm = 0
                Exit Function
            End If

            ' Grows the array by one and then fills the new last element, so every assignment
            ' below reads its index from UBound6.
            ReDim Preserve TabBoletim(UBound6(TabBoletim, 1) + 1)

            'Passando os parametros para o Array - TabBoletim.
            TabBoletim(UBound6(TabBoletim, 1)).cdTipoCadastro = snpCampoBoletim("cdTipoCadastro").Value
            TabBoletim(UBound6(TabBoletim, 1)).nrCampoBoletim = snpCampoBoletim("nrCampoBoletim").Value

            TabBoletim(UBound6(TabBoletim, 1)).nrSequenciaBoletim = snpCampoBoletim("nrSequenciaBoletim").Value

            ' The label is prefixed with the field number in three digits: field 7 with label
            ' "Nome" gives "007-Nome".
            TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela = VB6.Format6(snpCampoBoletim("nrCampoBoletim").Value, "000") & "-" & snpCampoBoletim("dsLabelTela").Value

            TabBoletim(UBound6(TabBoletim, 1)).tpCampo = snpCampoBoletim("tpCampo").Value
            TabBoletim(UBound6(TabBoletim, 1)).vlTamanhoCampo = snpCampoBoletim("vlTamanhoCampo").Value
            TabBoletim(UBound6(TabBoletim, 1)).vlDecimaisCampo = snpCampoBoletim("vlDecimaisCampo").Value
            TabBoletim(UBound6(TabBoletim, 1)).idObrigatorio = snpCampoBoletim("idObrigatorio").Value

            TabBoletim(UBound6(TabBoletim, 1)).idConsistencia = snpCampoBoletim("idConsistencia").Value

            TabBoletim(UBound6(TabBoletim, 1)).idLog = snpCampoBoletim("idLog").Value

            TabBoletim(UBound6(TabBoletim, 1)).vlMinimo = snpCampoBoletim("vlMinimo").Value
            TabBoletim(UBound6(TabBoletim, 1)).vlMaximo = snpCampoBoletim("vlMaximo").Value

            ' A missing footer message becomes a single space, so later code never sees Null
            ' there.
            TabBoletim(UBound6(TabBoletim, 1)).dsMsgRodape = If(IsNull(snpCampoBoletim("dsMsgRodape").Value), " ", snpCampoBoletim("dsMsgRodape").Value)

            ' A ficha number of 0 is stored as 1, so such fields land on the first tab.
            TabBoletim(UBound6(TabBoletim, 1)).nrFicha = If(snpCampoBoletim("nrFicha").Value = 0, 1, snpCampoBoletim("nrFicha").Value)

            TabBoletim(UBound6(TabBoletim, 1)).nrPosFicha = 0
            TabBoletim(UBound6(TabBoletim, 1)).dsConteudoAtual = ""

            ' Numeric fields start with a zero value shaped by their decimals: 0 decimals gives 0,
            ' and 2 decimals gives "0,00" with a comma separator.
            If snpCampoBoletim("tpCampo").Value = "N" Then TabBoletim(UBound6(TabBoletim, 1)).dsConteudoAtual = If(snpCampoBoletim("vlDecimaisCampo").Value = 0, 0, "0," & VB6.String6(snpCampoBoletim("vlDecimaisCampo").Value, "0"))

            ' Table and field identifiers are stored trimmed and upper-case.
            TabBoletim(UBound6(TabBoletim, 1)).nmTabela = UCase(Trim(snpCampoBoletim("nmTabela").Value))
            TabBoletim(UBound6(TabBoletim, 1)).dsIdentificacaoCampo = UCase(Trim(snpCampoBoletim("dsIdentificacaoCampo").Value))

            'Analisando o tipo de ficha a ser alimentada.

            If TabBoletim(UBound6(TabBoletim, 1)).nrFicha <= UBound6(locTabItens, 1) Then

                ' Each case appends to its own ficha array. It links the two arrays both ways:
                ' nrPosTabBoletim points back into TabBoletim, and nrPosFicha points forward into
                ' the ficha array.
                Select Case TabBoletim(UBound6(TabBoletim, 1)).nrFicha
                    Case 1
                        ReDim Preserve TabBoletimFicha1(UBound6(TabBoletimFicha1, 1) + 1)
                        TabBoletimFicha1(UBound6(TabBoletimFicha1, 1)).nrPosTabBoletim = UBound6(TabBoletim, 1)
                        TabBoletimFicha1(UBound6(TabBoletimFicha1, 1)).dsLabelTela = TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela
                        TabBoletim(UBound6(TabBoletim, 1)).nrPosFicha = UBound6(TabBoletimFicha1, 1)

                    Case 2
                        ReDim Preserve TabBoletimFicha2(UBound6(TabBoletimFicha2, 1) + 1)
                        TabBoletimFicha2(UBound6(TabBoletimFicha2, 1)).nrPosTabBoletim = UBound6(TabBoletim, 1)
                        TabBoletimFicha2(UBound6(TabBoletimFicha2, 1)).dsLabelTela = TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela
                        TabBoletim(UBound6(TabBoletim, 1)).nrPosFicha = UBound6(TabBoletimFicha2, 1)

                    Case 3
                        ReDim Preserve TabBoletimFicha3(UBound6(TabBoletimFicha3, 1) + 1)
                        TabBoletimFicha3(UBound6(TabBoletimFicha3, 1)).nrPosTabBoletim = UBound6(TabBoletim, 1)
                        TabBoletimFicha3(UBound6(TabBoletimFicha3, 1)).dsLabelTela = TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela
                        TabBoletim(UBound6(TabBoletim, 1)).nrPosFicha = UBound6(TabBoletimFicha3, 1)

                    Case 4
                        ReDim Preserve TabBoletimFicha4(UBound6(TabBoletimFicha4, 1) + 1)
                        TabBoletimFicha4(UBound6(TabBoletimFicha4, 1)).nrPosTabBoletim = UBound6(TabBoletim, 1)
                        TabBoletimFicha4(UBound6(TabBoletimFicha4, 1)).dsLabelTela = TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela
                        TabBoletim(UBound6(TabBoletim, 1)).nrPosFicha = UBound6(TabBoletimFicha4, 1)

                    Case 5
                        ReDim Preserve TabBoletimFicha5(UBound6(TabBoletimFicha5, 1) + 1)
                        TabBoletimFicha5(UBound6(TabBoletimFicha5, 1)).nrPosTabBoletim = UBound6(TabBoletim, 1)
                        TabBoletimFicha5(UBound6(TabBoletimFicha5, 1)).dsLabelTela = TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela
                        TabBoletim(UBound6(TabBoletim, 1)).nrPosFicha = UBound6(TabBoletimFicha5, 1)

                    Case 6
                        ReDim Preserve TabBoletimFicha6(UBound6(TabBoletimFicha6, 1) + 1)
                        TabBoletimFicha6(UBound6(TabBoletimFicha6, 1)).nrPosTabBoletim = UBound6(TabBoletim, 1)
                        TabBoletimFicha6(UBound6(TabBoletimFicha6, 1)).dsLabelTela = TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela
                        TabBoletim(UBound6(TabBoletim, 1)).nrPosFicha = UBound6(TabBoletimFicha6, 1)

                    ' Ficha numbers above 6 that are still within the tab count are placed in
                    ' TabBoletimFicha1.
                    Case Else
                        ReDim Preserve TabBoletimFicha1(UBound6(TabBoletimFicha1, 1) + 1)
                        TabBoletimFicha1(UBound6(TabBoletimFicha1, 1)).nrPosTabBoletim = UBound6(TabBoletim, 1)
                        TabBoletimFicha1(UBound6(TabBoletimFicha1, 1)).dsLabelTela = TabBoletim(UBound6(TabBoletim, 1)).dsLabelTela
                        TabBoletim(UBound6(TabBoletim, 1)).nrPosFicha = UBound6(TabBoletimFicha1, 1)

                End Select

                ' The grid for this ficha gets as many rows as the new entry's position, so it
                ' grows by one with each field added to that ficha. Fields whose ficha exceeds the
                ' tab count keep nrPosFicha 0 and get no grid row.
                tgrBoletim(TabBoletim(UBound6(TabBoletim, 1)).nrFicha).Rows = TabBoletim(UBound6(TabBoletim, 1)).nrPosFicha
                tgrBoletim(TabBoletim(UBound6(TabBoletim, 1)).nrFicha).RowIndex = 1
            End If

            snpCampoBoletim.MoveNext()
        End While

        Dim intCont As Short

        ' All six grids are checked, even when fewer tabs exist.
        For intCont = 1 To 6

            ' A grid that received no field is disabled so it cannot be used, and every grid is
            ' refreshed with its final row count.
            If tgrBoletim(intCont).Rows = 0 Then tgrBoletim(intCont).Enabled = False

            tgrBoletim(intCont).Refresh(0)
        Next

        Dim locQuantidadeTabs As Short
        ' Only the existing tabs are searched for the first one with fields, to decide which tab
        ' to show first.
        locQuantidadeTabs = UBound6(locTabItens, 1)
        For intCont = 1 To locQuantidadeTabs
            If tgrBoletim(intCont).Rows > 0 Then
                picPrincipal.Visible = True
                ' TrocaTab takes a zero-based index, so grid 1 maps to tab 0. If no grid has rows,
                ' picPrincipal's visibility is left as it was.
                TrocaTab(picPrincipal, intCont - 1)
                Exit For
            End If
        Next
        ' -1 marks a full load, as opposed to the 0 returned when a row is rejected.
        funMoveParametrosBoletimForm = -1
    End Function


End Class
