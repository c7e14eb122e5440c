' Runs the movement grid of the legal-act screen. The grid keeps no cell data of its own: it reads
' each value from the two-dimensional array glfMovimento, indexed as (column, row). Fetch maps
' each visible grid column to an array column, while ColumnChange, KeyPress and Enter edit that
' array and move the cursor as the user works through the cells. Behaviour depends on the
' optMatricula and optGeraSeleciona options, and in matrícula mode a row must hold a nonzero code
' before the cursor can leave it. Row insert and delete hand off to IncluiNovaLinha and
' excluilinha, and every handler passes exceptions to supTrataErro.
Imports SUControls
Imports SULibrary
Imports System.Math
Imports GP.Comum
Imports VBLibrary

Partial Public Class clrMovimentoAtoLegal
    Inherits SUControlador


#Region "Declaração de Variáveis"

#End Region

#Region "SUControl"

#End Region

#Region "trgMovimento_ColumnChange"

    ''' <summary>
    ''' Runs after the current column changes. It fills defaults into the current row of
    ''' glfMovimento and repaints that row so the grid shows the new values.
    ''' </summary>
    Public Sub trgMovimento_ColumnChange()

        Try

            'Se não tiver Linha, retorna
            If trgMovimento.Rows = 0 Then
                Exit Sub
            End If

            'Se estiver na Linha 0, retorna
            If trgMovimento.RowIndex = 0 Then
                Exit Sub
            End If

            'Se a Matrícula estiver em Branco, não permite pular linha
            If optMatricula.Value = True Then

                ' An empty or zero code sends the cursor back to column 1, so none of the defaults
                ' below are filled for a row without a code.
                If (glfMovimento(1, trgMovimento.RowIndex) = "" Or Val(glfMovimento(1, trgMovimento.RowIndex)) = 0) Then
                    trgMovimento.ColumnIndex = 1
                    Exit Sub
                End If

            End If

            'Preencher com 1 a coluna total_parc
            'Versão 004
            If trgMovimento.ColumnIndex = 2 Then
                ' An empty total_parc becomes "1". Writing trgMovimento.Text as well keeps the
                ' cell being edited in step with the array.
                If glfMovimento(2, trgMovimento.RowIndex) = "" Then
                    glfMovimento(2, trgMovimento.RowIndex) = "1"
                    trgMovimento.Text = glfMovimento(2, trgMovimento.RowIndex)
                    trgMovimento.Refresh(trgMovimento.RowIndex)
                End If
            End If

            'Versão 009
            If glbDocumentoLegal.ChamaMovimento <> 0 Then
                ' When ChamaMovimento is nonzero, the occurrence and date defaults below are
                ' skipped.
                Exit Sub
            End If

            If trgMovimento.ColumnIndex = 8 Then
                ' Defaults are filled only for rows that have a code and a positive parcel value
                ' in array column 4.
                If ((glfMovimento(1, trgMovimento.RowIndex) <> "" And Val(glfMovimento(4, trgMovimento.RowIndex)) > 0)) Then
                    If optMatricula.Value = True Then
                        ' In matrícula mode an existing n_ocor is kept. In generate mode it is
                        ' overwritten: with msknrOcor when that is positive, and with 999
                        ' otherwise.
                        If glfMovimento(9, trgMovimento.RowIndex) = "" Then
                            glfMovimento(9, trgMovimento.RowIndex) = "999"
                        End If
                    ElseIf optGeraSeleciona.Value = True Then
                        If Val(msknrOcor.Text) > 0 Then
                            glfMovimento(9, trgMovimento.RowIndex) = msknrOcor.Text
                        Else
                            glfMovimento(9, trgMovimento.RowIndex) = "999"
                        End If
                    End If

                    trgMovimento.Text = glfMovimento(9, trgMovimento.RowIndex)
                    trgMovimento.Refresh(trgMovimento.RowIndex)

                    'Versão 008 - Data Centro de Custo DT_CCT
                    trgMovimento.Refresh(0)

                    ' Only a value in column 8 that is not a valid date is replaced. It takes
                    ' glbDtRef formatted as dd/mm/yyyy, and column 13 takes the year of that date.
                    If VB6Methods.IsDate6(glfMovimento(8, trgMovimento.RowIndex)) = False Then
                        glfMovimento(8, trgMovimento.RowIndex) = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                        glfMovimento(13, trgMovimento.RowIndex) = Year(glbDtRef)

                        'Versão 007
                        If glfMovimento(9, trgMovimento.RowIndex) <> "" Then
                            ' The end date in column 10 is the start date plus n_ocor months, less
                            ' one day. For example, with 3 occurrences and a start on the 1st of a
                            ' month, it lands on the last day of the third month counted from the
                            ' start.
                            glfMovimento(10, trgMovimento.RowIndex) = VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", Val(glfMovimento(9, trgMovimento.RowIndex)), glfMovimento(8, trgMovimento.RowIndex)), "dd/mm/yyyy", 0, 0)
                            glfMovimento(10, trgMovimento.RowIndex) = VB6VariantMethods.DateAdd6("d", -1, glfMovimento(10, trgMovimento.RowIndex))
                        End If
                    End If

                    ' The cursor stays on column 8 after the defaults are filled.
                    trgMovimento.ColumnIndex = 8

                End If
            End If

        Catch Exception As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub


#End Region

#Region "trgMovimento_Fetch"

    ''' <summary>
    ''' The grid calls this for each cell it paints, so Value must be set from glfMovimento. Grid
    ''' columns 1 to 15 match array columns one to one, but grid columns 16 to 23 read the array
    ''' columns 27, 16, 17, 18, 26, 20, 21 and 22, in that order.
    ''' </summary>
    Public Sub trgMovimento_fetch(ByRef Row As Int32, ByRef col As Int16, ByRef Value As String) Handles trgMovimento.Fetch

        Try

            Select Case col

                Case 1
                    Value = glfMovimento(1, Row)  'xcodigo

                Case 2
                    Value = glfMovimento(2, Row)  'total_parc

                Case 3
                    Value = glfMovimento(3, Row)  'parcela

                Case 4
                    Value = glfMovimento(4, Row)  'val_parcela

                Case 5
                    Value = glfMovimento(5, Row)  'inc_efeito

                Case 6
                    Value = glfMovimento(6, Row)  'ind_rescisao

                Case 7
                    Value = glfMovimento(7, Row)  'base_rescisao

                Case 8

                    'Versão 008 - Data Centro de Custo DT_CCT
                    Value = glfMovimento(8, Row)

                Case 9
                    Value = glfMovimento(9, Row) 'n_ocor

                Case 10
                    Value = glfMovimento(10, Row)

                Case 11
                    Value = glfMovimento(11, Row) 'per_de_rf

                Case 12
                    Value = glfMovimento(12, Row) 'per_ate_rf

                Case 13
                    Value = glfMovimento(13, Row) 'ano_comp

                Case 14
                    Value = glfMovimento(14, Row) 'local_pgto

                Case 15
                    Value = glfMovimento(15, Row) 'Nome do Funcionário

                Case 16
                    Value = glfMovimento(27, Row) 'Irm. p/ fins de rescisão

                Case 17
                    Value = glfMovimento(16, Row) 'status

                Case 18
                    Value = glfMovimento(17, Row) 'comp_adic

                Case 19
                    Value = glfMovimento(18, Row) 'base_tributos

                Case 20
                    Value = glfMovimento(26, Row) 'Processa

                Case 21
                    Value = glfMovimento(20, Row) 'n_dias


                Case 22
                    Value = glfMovimento(21, Row) 'Origem Dif

                Case 23
                    Value = glfMovimento(22, Row) '   PER_ATB_SAL

                Case 24
                    ' Column 24 holds no data. It shows a single space for a row that has a code
                    ' and stays empty otherwise, and KeyPress blocks typing into it.
                    Value = If(glfMovimento(1, Row) <> "", " ", "")

            End Select

        Catch Exception As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "trgMovimento_Enter"

    Public Sub trgMovimento_Enter()

        Try

            'Se estiver na Coluna de Matrícula, vai direto para a coluna de valor da parcela
            If trgMovimento.ColumnIndex = 1 And optMatricula.Value = True Then
                ' In matrícula mode the cursor skips from the code column straight to the parcel
                ' value column.
                trgMovimento.ColumnIndex = 4
            End If

            supTGGotFocus(trgMovimento)

        Catch Exception As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "trgMovimento_RowInsert"

    Public Sub trgMovimento_RowInsert(ByVal Row As Int32)

        Try

            Call IncluiNovaLinha()

        Catch Exception As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "trgMovimento_RowDelete"

    Public Sub trgMovimento_RowDelete(ByVal Row As Int32)

        Try

            'Versão 003 - chamada 123
            If sbbButtonBar.Buttons.Item("Exclui").Enabled = False Then
                ' Deleting a row from the grid follows the state of the Exclui button, so a row
                ' cannot be removed here while that button is disabled.
                Exit Sub
            End If

            Call excluilinha()

        Catch Exception As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "trgMovimento_KeyPress"

    Public Sub trgMovimento_KeyPress(ByRef KeyAscii As Short)


        Try

            ' Setting KeyAscii to 0 discards the key, which makes columns 24 and 17 read-only for
            ' typing.
            If trgMovimento.ColumnIndex = 24 Then
                KeyAscii = 0
                Exit Sub
            End If

            If trgMovimento.ColumnIndex = 17 Then
                KeyAscii = 0
                Exit Sub
            End If

            'SE GERAR NO MES ESCOLHIDO, NAO PERMITE ALTERAR AS COLUNAS 1 E 2

            If (optGeraSeleciona.Value = True And chkGera.Value = 1) AndAlso (trgMovimento.ColumnIndex = 1 Or trgMovimento.ColumnIndex = 2) Then

                ' The code and total_parc columns are locked when generating for the chosen month
                ' with chkGera ticked.
                KeyAscii = 0
                Exit Sub

            End If

            'Ascii 13 = Enter / Ascii 8 = BackSpace / Ascii 44 = Virgula

            If (trgMovimento.ColumnIndex = 4) AndAlso (KeyAscii < 48 Or KeyAscii > 57) And KeyAscii <> 8 And KeyAscii <> 44 Then
                ' The parcel value column accepts only digits, backspace and the comma used as the
                ' decimal separator.
                KeyAscii = 0
            End If

        Catch Exception As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

#Region "trgMovimento_Leave"

    Public Sub trgMovimento_Leave()

        Try

            ' Leaving the grid runs supValidaCampo on it.
            supValidaCampo(trgMovimento)

        Catch Exception As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

#End Region

End Class
