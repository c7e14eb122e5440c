' Sorts the movement grid's backing array and handles the form's cancel buttons and its
' code-lookup buttons for legal acts. ClassificaArray reorders the rows of glfMovimento by the
' column in glfColunaF and flips between ascending and descending on repeated calls. It swaps rows
' with MoveArrayWork, MoveArrayArray and MoveWorkArray, using the single slot ArrayWork(1) as the
' holding area. The lookup handlers fill the shared glb* globals that describe the table, the
' columns and the SQL, call supConsultaTabela, and then read the chosen code back from
' glbItemSelect. Each event handler sends exceptions to supTrataErro.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SUControls

Partial Public Class clrMovimentoAtoLegal
    Inherits SULibrary.SUControlador


    'CONTROLES#################################################################

    'VARIÁVEIS#################################################################

    'MÉTODOS###################################################################


    '-------------------------------------------------------------------------
    Private Sub ClassificaArray()
        Dim X As Short
        Dim y As Short
        Dim Fim As Short
        Dim Passo As Short
        Dim vInicio As Short
        Dim vFinal As Short
        Dim lAchou As Short
        Dim lMudou As Boolean

        lMudou = False
        ' ReDim recreates the buffer and clears slot 1, which is the only slot the swap helpers
        ' use.
        ReDim ArrayWork(1)

        ' Fim is the last row index that takes part in the sort, with rows counted from 1. When
        ' column 4 of the grid's current row is blank, the last grid row is left out; otherwise
        ' all trgMovimento.Rows rows are included.
        If Trim(glfMovimento(4, trgMovimento.RowIndex) = "") Then
            Fim = trgMovimento.Rows - 1
        Else
            Fim = trgMovimento.Rows
        End If

        ' The initial gap is half the row range. For example, Fim = 5 gives Int(6 / 2) = 3.
        Passo = CShort(Int((Fim + 1) / 2))
        ' glfClass sets the direction: 1 sorts ascending and any other value sorts descending.
        ' Column 0 forces ascending. Otherwise the direction flips from the previous call, and a
        ' change of column is first recorded in glfColunaAnt.
        If glfColuna = 0 Then
            glfClass = 1
        ElseIf glfColunaAnt = glfColuna Then
            If glfClass = 1 Then
                glfClass = 2
            Else
                glfClass = 1
            End If
        Else
            glfColunaAnt = glfColuna
            If glfClass = 1 Then
                glfClass = 2
            Else
                glfClass = 1
            End If
        End If

        ' In each gap pass, row y is compared with row y + Passo and the pair is swapped when it
        ' is out of order. The gap then shrinks until it reaches zero, so the last pass compares
        ' neighbouring rows.
        Do While (Passo > 0)                                         'Ordena todos os dados da tabela
            vInicio = 1
            ' Rows are walked in blocks of Passo, and vFinal is clipped to Fim - Passo so y +
            ' Passo never goes past Fim. Trace for Fim = 5: with Passo = 3 there is one block,
            ' vFinal is clipped from 3 to 2, and the pairs are (1,4) and (2,5). With Passo = 2,
            ' CShort(6 / 2) - 1 = 2 blocks give the pairs (1,3), (2,4) and (3,5).
            For X = 1 To CShort((Fim + 1) / Passo) - 1
                vFinal = vInicio + Passo - 1

                If vFinal > Fim - Passo Then
                    vFinal = Fim - Passo
                End If

                For y = vInicio To vFinal

                    lAchou = 0

                    ' A row whose column 1 is blank is never compared against the row Passo below
                    ' it.
                    If Trim(glfMovimento(1, y)) <> "" Then
                        Select Case glfClass
                            Case 1
                                ' Only columns 4, 6, 8, 10 and 11 can be sorted. Any other
                                ' glfColunaF leaves lAchou at 0, so the order is unchanged. Column
                                ' 4 treats a blank cell as 0, and columns 6 and 11 are compared as
                                ' numbers.
                                Select Case glfColunaF
                                    Case 4
                                        If CDbl(If(glfMovimento(4, y) = "", 0, glfMovimento(4, y))) > _
                                            CDbl(If(glfMovimento(4, y + Passo) = "", 0, glfMovimento(4, y + Passo))) Then lAchou = -1
                                    Case 6 'Origem
                                        If CDbl(glfMovimento(6, y)) > _
                                            CDbl(glfMovimento(6, y + Passo)) Then lAchou = -1
                                    Case 8 'DataPublicacao 
                                        ' Date columns swap only when both cells pass IsDate6, so
                                        ' a pair that holds an invalid or blank date stays in
                                        ' place.
                                        If IsDate6(glfMovimento(8, CShort(y + Passo))) And _
                                           IsDate6(glfMovimento(8, y)) Then
                                            If CDate6(glfMovimento(8, y)) > CDate6(glfMovimento(8, CShort(y + Passo))) Then lAchou = -1
                                        End If
                                    Case 10 'dataInicio 
                                        If IsDate6(glfMovimento(10, CShort(y + Passo))) And _
                                           IsDate6(glfMovimento(10, y)) Then
                                            If CDate6(glfMovimento(10, y)) > CDate6(glfMovimento(10, CShort(y + Passo))) Then lAchou = -1
                                        End If
                                    Case 11 ' Tipo de Ato 
                                        If CDbl(glfMovimento(11, y)) > CDbl(glfMovimento(11, y + Passo)) Then
                                            lAchou = -1
                                        End If
                                End Select

                            ' The descending branch mirrors the ascending one with every
                            ' comparison reversed.
                            Case Else
                                Select Case glfColunaF
                                    Case 4
                                        If CDbl(If(glfMovimento(4, y) = "", 0, glfMovimento(4, y))) < _
                                            CDbl(If(glfMovimento(4, y + Passo) = "", 0, glfMovimento(4, y + Passo))) Then lAchou = -1
                                    Case 6 'Origem
                                        If CDbl(glfMovimento(6, y)) < _
                                            CDbl(glfMovimento(6, y + Passo)) Then lAchou = -1
                                    Case 8 'DataPublicacao 
                                        If IsDate6(glfMovimento(8, CShort(y + Passo))) And _
                                           IsDate6(glfMovimento(8, y)) Then
                                            If CDate6(glfMovimento(8, y)) < CDate6(glfMovimento(8, CShort(y + Passo))) Then lAchou = -1
                                        End If
                                    Case 10 'dataInicio 
                                        If IsDate6(glfMovimento(10, CShort(y + Passo))) And _
                                           IsDate6(glfMovimento(10, y)) Then
                                            If CDate6(glfMovimento(10, y)) < CDate6(glfMovimento(10, CShort(y + Passo))) Then lAchou = -1
                                        End If
                                    Case 11 ' Tipo de Ato 
                                        If CDbl(glfMovimento(11, y)) < CDbl(glfMovimento(11, y + Passo)) Then
                                            lAchou = -1
                                        End If
                                End Select
                        End Select

                        ' MoveArrayArray copies row y + Passo into row y, and MoveWorkArray then
                        ' writes ArrayWork(1) into row y + Passo. The exchange therefore depends
                        ' on MoveArrayWork first storing row y in ArrayWork(1), and the three
                        ' calls must stay in this order.
                        If lAchou <> 0 Then
                            lAchou = 0
                            Call MoveArrayWork(y)
                            Call MoveArrayArray(y, y + Passo)
                            Call MoveWorkArray(y + Passo)

                        End If

                    End If


                Next

                vInicio = vInicio + Passo

            Next

            ' The gap shrinks by one per pass rather than halving, so a large grid needs about Fim
            ' / 2 passes.
            Passo = Passo - 1

        Loop

        If lMudou Then Call IncluiNovaLinha()

        ' Repaints the grid so it shows the reordered array.
        trgMovimento.Refresh(0)
    End Sub
    '----------------------------------------------------------------
    Private Sub MoveWorkArray(ByVal x As Short)

        ' Copies the 24 fields held in ArrayWork(1) into row x of glfMovimento. A column added to
        ' the array must also be added here, in MoveArrayArray and wherever ArrayWork is filled,
        ' or swaps will lose that column.
        glfMovimento(1, x) = ArrayWork(1).campo1
        glfMovimento(2, x) = ArrayWork(1).campo2
        glfMovimento(3, x) = ArrayWork(1).campo3
        glfMovimento(4, x) = ArrayWork(1).campo4
        glfMovimento(5, x) = ArrayWork(1).campo5
        glfMovimento(6, x) = ArrayWork(1).campo6
        glfMovimento(7, x) = ArrayWork(1).campo7
        glfMovimento(8, x) = ArrayWork(1).campo8
        glfMovimento(9, x) = ArrayWork(1).campo9
        glfMovimento(10, x) = ArrayWork(1).campo10
        glfMovimento(11, x) = ArrayWork(1).campo11
        glfMovimento(12, x) = ArrayWork(1).campo12
        glfMovimento(13, x) = ArrayWork(1).campo13
        glfMovimento(14, x) = ArrayWork(1).campo14
        glfMovimento(15, x) = ArrayWork(1).campo15
        glfMovimento(16, x) = ArrayWork(1).campo16
        glfMovimento(17, x) = ArrayWork(1).campo17
        glfMovimento(18, x) = ArrayWork(1).campo18
        glfMovimento(19, x) = ArrayWork(1).campo19
        glfMovimento(20, x) = ArrayWork(1).campo20
        glfMovimento(21, x) = ArrayWork(1).campo21
        glfMovimento(22, x) = ArrayWork(1).campo22
        glfMovimento(23, x) = ArrayWork(1).campo23
        glfMovimento(24, x) = ArrayWork(1).campo24

    End Sub
    '----------------------------------------------------------------
    Private Sub MoveArrayArray(ByVal x As Short, ByVal y As Short)

        ' Overwrites every field of row x with row y and leaves row y unchanged. Row x's old
        ' values are lost unless they were saved beforehand, as ClassificaArray does through
        ' ArrayWork.
        glfMovimento(1, x) = glfMovimento(1, y)
        glfMovimento(2, x) = glfMovimento(2, y)
        glfMovimento(3, x) = glfMovimento(3, y)
        glfMovimento(4, x) = glfMovimento(4, y)
        glfMovimento(5, x) = glfMovimento(5, y)
        glfMovimento(6, x) = glfMovimento(6, y)
        glfMovimento(7, x) = glfMovimento(7, y)
        glfMovimento(8, x) = glfMovimento(8, y)
        glfMovimento(9, x) = glfMovimento(9, y)
        glfMovimento(10, x) = glfMovimento(10, y)
        glfMovimento(11, x) = glfMovimento(11, y)
        glfMovimento(12, x) = glfMovimento(12, y)
        glfMovimento(13, x) = glfMovimento(13, y)
        glfMovimento(14, x) = glfMovimento(14, y)
        glfMovimento(15, x) = glfMovimento(15, y)
        glfMovimento(16, x) = glfMovimento(16, y)
        glfMovimento(17, x) = glfMovimento(17, y)
        glfMovimento(18, x) = glfMovimento(18, y)
        glfMovimento(19, x) = glfMovimento(19, y)
        glfMovimento(20, x) = glfMovimento(20, y)
        glfMovimento(21, x) = glfMovimento(21, y)
        glfMovimento(22, x) = glfMovimento(22, y)
        glfMovimento(23, x) = glfMovimento(23, y)
        glfMovimento(24, x) = glfMovimento(24, y)

    End Sub

    '------------------------------------------------------------------------------------------------------------
    Public Sub trgMovimento_FetchAttributes(ByVal Status As SUGridCellStatusFlags,
                                            ByVal Split As Short, ByVal Row As Integer,
                                            ByVal col As Short, ByRef FgColor As Integer,
                                            ByRef BgColor As Integer, ByRef FontStyle As SUGridFontStyle)
        Try
            ' Only records the row being drawn as the grid's reference row. The colour and font
            ' arguments go back unchanged.
            trgMovimento.ReferenceRow = Row

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    '-------------------------------------------------------------------------
    Public Sub cmdCancela_Click()
        Try
            ' Closes the print panel, shows the data-entry panels and the grid again, and restores
            ' the default pointer.
            fraImprime.Visible = False

            fraInformar.Visible = True
            fraGera.Visible = True

            fraDados.Visible = True
            trgMovimento.Visible = True

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------
    Public Sub cmdCancelaObs_Click()
        Try

            fraObservacao.Visible = False

            ' After the observation panel is hidden, the save and delete buttons are enabled
            ' according to what supPermiteGravacao and supPermiteExclusao return, not simply
            ' switched on.
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)

            ' The two TAB keystrokes move focus forward by two controls.
            SendKeys("{TAB}", False)
            SendKeys("{TAB}", False)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub
    '------------------------------------------------------------------------------------------------------------
    Public Sub cmdCancelaProcesso_click()

        Try

            ' Only sets the shared flag; any stopping depends on the code that reads
            ' glfCancelaProcesso.
            glfCancelaProcesso = True

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub
    '-------------------------------------------------------------------
    Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short,
                                            ByRef Shift As Short,
                                            ByRef x As Single,
                                            ByRef Y As Single)
        Try

            ' Hovering over the cancel button brings back the normal pointer, even while a busy
            ' pointer is set elsewhere.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            Call supVoltaCampo(cmdCancelaProcesso)

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------
    Public Sub mskcdTipoAto_ButtonClick()

        Try
            ' The lookup is driven entirely by globals. The connection, title, table, field list,
            ' headers, widths, return column and SQL must all be set before supConsultaTabela
            ' runs. glbNomeColunas and glbTamanhoColunas give one header and one width for each of
            ' the four selected columns.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo do Ato"
            glbNomeTabela = "AtoPessoal"
            glbCampo = "@CdAtoPessoal DsAtoPessoal AtoPessoal.cdTipoMovimentoAto AtoTipoMovimento.dsTipoMovimentoAto"
            glbNomeColunas = "[Código] [Descrição] [Tipo Movto] [Desc.Movto]"
            glbTamanhoColunas = "11 40 11 40"
            glbRetorno = "CdAtoPessoal"

            ' Joins each act to its movement type, keeps only acts flagged with inTabelaMovimento
            ' = 1, and orders the list by movement type.
            glbSQL = "SELECT CdAtoPessoal, DsAtoPessoal, AtoPessoal.cdTipoMovimentoAto, AtoTipoMovimento.dsTipoMovimentoAto " & vbCrLf &
                     "                        FROM AtoPessoal, AtoTipoMovimento" & vbCrLf &
                     "                       WHERE AtoTipoMovimento.cdTipoMovimentoAto = AtoPessoal.cdTipoMovimentoAto" & vbCrLf &
                     "                         AND inTabelaMovimento                   = 1" & vbCrLf &
                     "                    ORDER BY AtoPessoal.cdTipoMovimentoAto"

            supConsultaTabela("", Nothing)

            ' Both parameter globals are set back to "0" once the lookup has returned.
            glbParametro = "0"
            glbParametro1 = "0"

            supVoltaCampo(mskcdTipoAto)

            ' glbItemSelect holds the code picked in the lookup, and an empty value leaves the
            ' field unchanged. Otherwise the code goes into the field and its description is read
            ' from AtoPessoal by that code.
            If glbItemSelect <> "" Then
                mskcdTipoAto.Text = glbItemSelect
                mskcdTipoAto.Description = Trim(BuscaDescricao("AtoPessoal", mskcdTipoAto.Text, "CdAtoPessoal", "DsAtoPessoal", ""))

                SendKeys("TAB", False)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub
    '-------------------------------------------------------------------
    Public Sub mskcdTipoDocumento_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Tipo Documento Legal"
            glbNomeTabela = "TipoDocumentoLegal"
            glbCampo = "[cdTipoDocumentoLegal] @[DsTipoDocumentoLegal]"
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "8 20"
            glbRetorno = "cdTipoDocumentoLegal"

            ' The > 0 filter keeps code 0 out of the list.
            glbSQL = "SELECT * " & vbCrLf &
                     "                        FROM TipoDocumentoLegal" & vbCrLf &
                     "                       WHERE CdTipoDocumentoLegal > 0 " & vbCrLf &
                     "                    ORDER BY CdTipoDocumentoLegal"

            supConsultaTabela("", Nothing)
            supVoltaCampo(mskcdTipoDocumento)

            ' The same pattern applies as for the act type: a non-empty selection fills the code
            ' and then looks up its description in TipoDocumentoLegal.
            If glbItemSelect <> "" Then
                mskcdTipoDocumento.Text = glbItemSelect

                mskcdTipoDocumento.Description = Trim(BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumento.Text, "cdTipoDocumentoLegal", "dsTipoDocumentoLegal", ""))

                SendKeys("TAB", False)
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    '------------------------------------------------------------------------------------------------------------
    Public Sub mskcdTipoEfetividade_ButtonClick()
        Try
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Tipo de Efetividade"
            glbNomeTabela = "TipoEfetividade"
            glbCampo = "@[cdTipoEfetividade] [sgTipoEfetividade] [DsTipoEfetividade]"
            glbNomeColunas = "[Código] [Sigla] [Descrição]"
            glbTamanhoColunas = "8 8 40"
            glbRetorno = "cdTipoEfetividade"

            ' glfSqlTipoMov is placed between the WHERE and ORDER BY clauses, so it must be either
            ' empty or a complete extra condition that starts with AND.
            glbSQL = String.Format("SELECT * " & vbCrLf &
                                   "                         FROM TipoEfetividade " & vbCrLf &
                                   "                        WHERE cdTipoEfetividade > 0 " & vbCrLf &
                                   "                       {0}" & vbCrLf &
                                   "                     ORDER BY cdTipoEfetividade", glfSqlTipoMov)


            supConsultaTabela("", Nothing)

            glbParametro = "0"
            glbParametro1 = "0"

            supVoltaCampo(mskcdTipoEfetividade)

            If glbItemSelect <> "" Then
                mskcdTipoEfetividade.Text = glbItemSelect

                mskcdTipoEfetividade.Description = Trim(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "cdTipoEfetividade", "dsTipoEfetividade", ""))
                ' The chosen type's inApuracaoINSS flag is stored in glfApuracaoINSS. CShort needs
                ' a numeric value; if the conversion fails, control goes to the Catch and
                ' glfApuracaoINSS keeps its earlier value.
                glfApuracaoINSS = CShort(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "inApuracaoINSS", ""))

                SendKeys("TAB", False)
            End If

            ' Resets the pointer after the lookup, as the act-type handler also does.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err(), Nothing)

        End Try
    End Sub


End Class
