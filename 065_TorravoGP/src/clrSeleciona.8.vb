' Loads stored filter conditions into the employee-selection screen, resets its selection fields
' and builds the list of fields a condition can use. LeituraDoFiltro fills the shared
' glbArrayFiltro from the FiltroCondicao rows of one filter code, turning the Portuguese
' connectors into SQL keywords, and sizes the condition grid to it. mskcdFiltro_Leave decides
' whether that reload happens, asking the user first when the grid was edited. LimpaCampos sets
' dates and organogram to defaults and empties the grids and arrays.
' MoveCampoBaseDadosGeradorSeleciona appends the field catalogue to ArrayCampoBaseDadosGerador and
' warns about incomplete entries.
Imports VB = Microsoft.VisualBasic
Imports System.Data.SqlClient
Imports SulLibrary.modPRINCIPAL
Imports SulLibrary.modSulSql
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports GP.Constantes
Imports GP.SisAcesso
Imports GP.DAO
Imports GP.Dominio
Imports GP.Toast

Partial Public Class clrSeleciona
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Arrays here keep element 0 unused, so UBound6 is also the number of conditions and the grid
    ''' row count.
    ''' </summary>
    Private Sub LeituraDoFiltro()
        Dim rstFiltro As VBLibrary.DAORecordset
        ' Conditions already in memory win over the database; callers that want a fresh read do
        ' ReDim glbArrayFiltro(0) first, as mskcdFiltro_Leave does.
        If UBound6(glbArrayFiltro, 1) > 0 Then
            If glbArrayFiltro(1).campo1 <> "" Then
                If Trim(txtnmFiltro.Text) = "" Then
                    ' Only a blank name is replaced, e.g. code "12" gives "Filtro 12".
                    txtnmFiltro.Text = "Filtro " & Val(mskcdFiltro.Text)
                End If
                trgCondicao.Rows = UBound6(glbArrayFiltro, 1)
                trgCondicao.Refresh(0)
                Exit Sub
            End If
        End If
        ' Code "0" is a new filter with nothing to read, so the screen just gets a blank condition
        ' line.
        If mskcdFiltro.Text = "0" Then
            txtnmFiltro.Clear()
            IncluiLinhaCondicao()
            Exit Sub
        End If
        ' The code goes on only when supCreateRecordset returns -1; the header row comes back
        ' through rstFiltro.
        If supCreateRecordset("SELECT * FROM Filtro Where cdFiltro = " & Val(mskcdFiltro.Text), mrcConsulta, glbDataBaseEmpresa, _
        glbDatabaseEmpresaODBC, tpRecordsetSnapshot, glbPlataforma, rstFiltro) = -1 Then
            If Not rstFiltro.EOF Then
                txtnmFiltro.Text = rstFiltro("DsFiltro").Value
            Else
                ' No Filtro row for this code: the name is cleared and a blank line is added only
                ' if no conditions are in memory.
                txtnmFiltro.Clear()
                rstFiltro.Close()

                If UBound6(glbArrayFiltro, 1) = 0 Then
                    IncluiLinhaCondicao()
                End If
                Exit Sub
            End If
            rstFiltro.Close()
            ' This call passes no recordset argument, so the rows are read from glbSnapShot, which
            ' is cloned into rstFiltro and then closed.
            If supCreateRecordset(
                                "SELECT * FROM FiltroCondicao" & _
                                " Where FiltroCondicao.cdFiltro = " & Val(mskcdFiltro.Text) _
                                & " ORDER BY FiltroCondicao.nrSequencia", mrcConsulta, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
             tpRecordsetSnapshot, glbPlataforma) = -1 Then
                ' Restarts the array so the conditions fill indexes 1..n in nrSequencia order.
                ReDim glbArrayFiltro(0)
                rstFiltro = glbSnapShot.Clone
                glbSnapShot.Close()
                If Not rstFiltro.EOF Then
                    Do While Not rstFiltro.EOF
                        ReDim Preserve glbArrayFiltro(UBound6(glbArrayFiltro, 1) + 1)
                        glbArrayFiltro(UBound6(glbArrayFiltro, 1)).campo1 = rstFiltro("cdCampo").Value
                        glbArrayFiltro(UBound6(glbArrayFiltro, 1)).campo2 = rstFiltro("dsCampo").Value
                        ' A null or zero cdVerba is stored as an empty string, so the grid shows
                        ' no code.
                        glbArrayFiltro(UBound6(glbArrayFiltro, 1)).campo3 = If(IsNull(rstFiltro("cdVerba").Value) = True, "", If(rstFiltro("cdVerba").Value = 0, "", rstFiltro("cdVerba").Value))
                        glbArrayFiltro(UBound6(glbArrayFiltro, 1)).campo4 = rstFiltro("dsOperadorMatematico").Value
                        glbArrayFiltro(UBound6(glbArrayFiltro, 1)).campo5 = rstFiltro("dsConteudo").Value
                        glbArrayFiltro(UBound6(glbArrayFiltro, 1)).campo6 = rstFiltro("dsOperadorLogico").Value
                        glbArrayFiltro(UBound6(glbArrayFiltro, 1)).campo7 = ""
                        With glbArrayFiltro(UBound6(glbArrayFiltro, 1))
                            ' campo6 keeps the stored connector and campo8 gets its SQL form, e.g.
                            ' ") ou" becomes ") OR" and "fim" becomes a single space that ends the
                            ' chain; any other value leaves campo8 as the new element had it.
                            Select Case .campo6
                                Case "e"
                                    .campo8 = "AND"
                                Case "ou"
                                    .campo8 = "OR"
                                Case "e ("
                                    .campo8 = "AND ("
                                Case "ou ("
                                    .campo8 = "OR ("
                                Case ") e"
                                    .campo8 = ") AND"
                                Case ") ou"
                                    .campo8 = ") OR"
                                Case "fim"
                                    .campo8 = " "
                                Case ") fim"
                                    .campo8 = ")"
                                Case ")) fim"
                                    .campo8 = ") )"
                            End Select
                            .campo10 = rstFiltro("nmTabela").Value
                            .campo11 = rstFiltro("nmCampo").Value
                            .campo12 = rstFiltro("tpCampo").Value
                            .campo13 = rstFiltro("nrTamanho").Value
                            .campo14 = rstFiltro("nrDecimais").Value
                            ' A table name containing VAR_TABELA in any case keeps the text from
                            ' character 11 on, e.g. "VAR_TABELA5" gives "5"; other tables give
                            ' "0".
                            .campo15 = If(InStr(UCase(rstFiltro("nmTabela").Value), "VAR_TABELA") <> 0,
                                        Mid$(rstFiltro("nmTabela").Value, 11), "0")
                        End With
                        rstFiltro.MoveNext()
                    Loop
                Else
                    ' The filter exists but has no conditions, so it gets the default name.
                    txtnmFiltro.Text = "Filtro " & Val(mskcdFiltro.Text)
                End If
                rstFiltro.Close()
                ' Runs whether or not conditions were found, after the array is complete.
                IncluiLinhaCondicao()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hides the first visible frame in the order group of positions, position, entity, then lets
    ''' VerificaOption update the options; errors go to supTrataErro.
    ''' </summary>
    Private Sub Limpa_Options()
        Try
            If fraGrupoCargo.Visible = True Then
                fraGrupoCargo.Visible = False
            ElseIf fraCargo.Visible = True Then
                fraCargo.Visible = False
            ElseIf fraEntidade.Visible = True Then
                fraEntidade.Visible = False
            End If
            VerificaOption()

        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Private Sub LimpaCampos()
        DoEvents6()
        ' With "N" only dtDe is set, from glbDtRef; otherwise dtDe becomes the first day of
        ' glbDtRef's month and dtAte one month after glbDtRef minus one day. A valid date already
        ' there is kept in both cases.
        If dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N" Then   ' Data de acordo com a competencia
            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
            End If
        Else
            If Not IsDate6(dadosSelecaoFuncionario.dtDe) Then
                dadosSelecaoFuncionario.dtDe = Format6("01" & "/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "dd/mm/yyyy", 0, 0)
            End If
            If Not IsDate6(dadosSelecaoFuncionario.dtAte) Then
                dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy", 0, 0)
            End If

        End If
        ' A disabled field always shows the organogram from dadosSelecaoFuncionario; an enabled
        ' one gets the default unless the break lock is on and a nonzero code is already typed.
        If mskcdOrganograma.Enabled = False Then
            mskcdOrganograma.Text = dadosSelecaoFuncionario.cdOrganograma
        Else
            If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = False Or Val(mskcdOrganograma.Text) = 0 Then
                mskcdOrganograma.Text = ProcuraOrganogramaPadrao()
            End If
        End If
        ' Locked cases get the fixed text "Organograma N" with no lookup; the others use
        ' ProcuraOrganograma on the code now in the field.
        If mskcdOrganograma.Enabled = False Then

            mskcdOrganograma.Description = "Organograma " & dadosSelecaoFuncionario.cdOrganograma
        Else
            If dadosSelecaoFuncionario.inBloqueiaOrganogramaQuebra = True Then
                mskcdOrganograma.Description = "Organograma " & dadosSelecaoFuncionario.cdOrganograma
            Else
                mskcdOrganograma.Description = ProcuraOrganograma(mskcdOrganograma.Text)
            End If
        End If
        mskCdNivel0.Clear()
        lblNivel0.Caption = ""
        ' Levels 1 and 2 default to code 0, described as not used.
        mskCdNivel1.Text = "0"
        mskCdNivel1.Description = "Não utilizar"
        mskCdNivel2.Text = "0"
        mskCdNivel2.Description = "Não utilizar"
        optAnalitico.Value = True
        optNumerica.Value = True
        ' Each matrix goes back to bound 0, the empty state the grid routines below start from.
        ReDim locMatrizMatricula(0)
        ReDim locMatrizLotacao(0)
        ReDim locMatrizCargo(0)
        ReDim locMatrizCargoGrupo(0)
        ReDim locMatrizVinculo(0)
        ReDim locMatrizEntidade(0)
        ReDim glbArrayFiltro(0)
        trgmatricula.Clear()
        trgCargo.Clear()
        trgCondicao.Clear()
        trgEntidade.Clear()
        trgGrupoCargo.Clear()
        trgLotacao.Clear()
        trgVinculo.Clear()
        cboTpCalculo.Visible = False
        cboSqCalculo.Visible = False
        lbltpCalculo.Visible = False
        lblsqCalculo.Visible = False
        chkinConsideraRetificacao.Visible = False
        cboTpCalculo.ListIndex = -1
        ' The line-adding routines run after the arrays are reset, so the new lines are built on
        ' empty arrays.
        IncluiNovaLinha()
        IncluiNovaLinhaCargo()
        IncluiLinhaCargoGrupo()
        IncluiNovaLinhaMatricula()
        IncluiNovaLinhaVinculo()
        IncluiNovaLinhaEntidade()
        IncluiLinhaCondicao()
        optFiltraTodos.Value = True
        chkPgtoEntidade.Value = 0
        chkPgtoEmpresa.Value = 0
        ' Clears the condition grid and glbArrayFiltro again after IncluiLinhaCondicao and blanks
        ' code and name, so the screen ends with no filter loaded; mskcdFiltro_Leave then treats
        ' the blank code as nothing to read.
        trgCondicao.Clear()
        ReDim glbArrayFiltro(0)
        mskcdFiltro.Clear()
        txtnmFiltro.Clear()
        chkGravaFiltro.Value = 0
        fraCampoBaseDadosGerador.Visible = False

        chkVinculo.Value = 0
        chkCargo.Value = 0
        chkGrupoCargo.Value = 0
    End Sub

    ''' <summary>
    ''' Reads the fields of six tables ordered by description and appends the complete ones to what
    ''' ArrayCampoBaseDadosGerador already holds.
    ''' </summary>
    Private Sub MoveCampoBaseDadosGeradorSeleciona()
        Dim strCampo As String
        strCampo = ""
        If supCreateRecordset("SELECT CampoBaseDadosGerador.*" & _
        " FROM CampoBaseDadosGerador" & _
        " Where (CampoBaseDadosGerador.nmTabela = 'Pessoa'" & _
        " or CampoBaseDadosGerador.nmTabela = 'Funcionario'" & _
        " or CampoBaseDadosGerador.nmTabela = 'FichaFinanceira'" & _
        " or CampoBaseDadosGerador.nmTabela = 'Ponte'" & _
        " or CampoBaseDadosGerador.nmTabela = 'Sistema'" & _
        " or CampoBaseDadosGerador.nmTabela = 'Logica')" & _
        " ORDER BY CampoBaseDadosGerador.dsCampo", mrcConsulta, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
        tpRecordsetSnapshot, glbPlataforma, snpCampoBaseDadosGerador) = -1 Then
            If Not snpCampoBaseDadosGerador.EOF Then
                Do While Not snpCampoBaseDadosGerador.EOF
                    ' strCampo collects the names of the required columns that are null, each led
                    ' by ", ", for the warning below.
                    strCampo = ""
                    If IsNull(snpCampoBaseDadosGerador("dsCampo").Value) Then
                        strCampo = strCampo & ", Descrição do Campo"
                    End If

                    If IsNull(snpCampoBaseDadosGerador("tpCampo").Value) Then
                        strCampo = strCampo & ", Tipo de campo"
                    End If
                    If IsNull(snpCampoBaseDadosGerador("nrTamanho").Value) Then
                        strCampo = strCampo & ", Tamanho do campo"
                    End If
                    If IsNull(snpCampoBaseDadosGerador("nrDecimais").Value) Then
                        strCampo = strCampo & ", Quantidade de decimais"
                    End If
                    If IsNull(snpCampoBaseDadosGerador("nmCampo").Value) Then
                        strCampo = strCampo & ", Identificação do campo inexistente"
                    End If
                    ' An entry with any null required column is reported with its cdCampo and left
                    ' out of the array.
                    If strCampo <> "" Then
                        supSMsgBox("Parâmetro(s) do campo " & snpCampoBaseDadosGerador("cdCampo").Value &
                                    " com valores inválidos em: " & strCampo & ".", vbExclamation + vbOKOnly)
                    Else
                        ReDim Preserve ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1) + 1)
                        With ArrayCampoBaseDadosGerador(UBound6(ArrayCampoBaseDadosGerador, 1))
                            .idRepeticao = If(IsNull(snpCampoBaseDadosGerador("idRepeticao").Value), "", snpCampoBaseDadosGerador("idRepeticao").Value)
                            .nmTabela = snpCampoBaseDadosGerador("nmTabela").Value
                            .nmCampo = snpCampoBaseDadosGerador("nmCampo").Value
                            .nrCampoBoletim = snpCampoBaseDadosGerador("cdCampo").Value
                            .dsLabelTela = snpCampoBaseDadosGerador("dsCampo").Value
                            .tpCampo = snpCampoBaseDadosGerador("tpCampo").Value
                            .vlTamanhoCampo = snpCampoBaseDadosGerador("nrTamanho").Value
                            .vlDecimaisCampo = snpCampoBaseDadosGerador("nrDecimais").Value
                            ' A null foreign-key code counts as 0; a nonzero one marks the field
                            ' for consistency checking with "S".
                            If Val(If(IsNull(snpCampoBaseDadosGerador("cdChaveEstrangeira").Value), 0, snpCampoBaseDadosGerador("cdChaveEstrangeira").Value)) <> 0 Then
                                .idConsistencia = "S"
                            Else
                                .idConsistencia = "N"
                            End If
                            .nrChaveEstrangeira = If(IsNull(snpCampoBaseDadosGerador("cdChaveEstrangeira").Value), 0, snpCampoBaseDadosGerador("cdChaveEstrangeira").Value)
                            .dsIdentificacaoCampo = snpCampoBaseDadosGerador("nmCampo").Value
                            ' Fields from these tables are never tied to a variable table, so this
                            ' is 0.
                            .nrTabelaVariavel = 0

                        End With
                    End If
                    snpCampoBaseDadosGerador.MoveNext()
                Loop
            End If
            ' Grid rows equal the last index, i.e. the number of entries, and the cursor starts on
            ' row 1.
            trgCampoBaseDadosGerador.Rows = UBound6(ArrayCampoBaseDadosGerador, 1)
            trgCampoBaseDadosGerador.RowIndex = 1
            snpCampoBaseDadosGerador.Close()
        End If
    End Sub

    ''' <summary>
    ''' cmd_F stays disabled while the code is being typed; mskcdFiltro_Leave enables it again.
    ''' </summary>
    Public Sub mskcdFiltro_Enter()
        Try
            cmd_F.Enabled = False
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub

    Public Sub mskcdFiltro_Leave()

        Try
            cmd_F.Enabled = True
            ' When focus goes to one of these tabs or options the reload is skipped, so moving
            ' between them keeps the conditions on screen.
            If Me.Form.ActiveControl6 Is optFiltraTodos Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is chkVinculo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is optMatricula Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is optEntidade Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is chkCargo Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is optLotacao Then
                Exit Sub
            End If
            If Me.Form.ActiveControl6 Is picTabs Then
                Exit Sub
            End If

            ' "0" and blank both mean no filter: the grid is only resized to the conditions in
            ' memory.
            If Trim(mskcdFiltro.Text) = "0" Then
                mskcdFiltro.Text = ""
            End If
            If mskcdFiltro.Text = "" Then
                trgCondicao.Rows = UBound6(glbArrayFiltro, 1)
                trgCondicao.Refresh(0)
                Exit Sub
            End If

            ' With conditions in memory, FiltroGridAlterado decides: if they differ from the
            ' stored filter the user may discard them and reload (No keeps the edits); if they
            ' match, the reload is silent.
            If UBound6(glbArrayFiltro, 1) > 0 Then
                If FiltroGridAlterado(mskcdFiltro.Text) Then
                    If supFMsgBox("Filtro alterado, deseja ler o original?", vbYesNo + vbQuestion, 0) = vbYes Then
                        ReDim glbArrayFiltro(0)
                        LeituraDoFiltro()

                    End If

                Else
                    ReDim glbArrayFiltro(0)
                    LeituraDoFiltro()
                End If

            Else

                ReDim glbArrayFiltro(0)
                LeituraDoFiltro()

            End If
            ' Runs after the reload paths but not after the early exits above.
            subExibeTpCalculo()
        Catch ex As Exception
            supTrataErro(VB.Err, Nothing)
        End Try
    End Sub


End Class
