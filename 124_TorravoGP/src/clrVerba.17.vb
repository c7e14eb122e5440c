' Turns a stored formula's composition string into readable Portuguese text and drives the
' proportionality grid of the verba screen. TraduzFormula finds the formula whose code is in
' mskFormula and walks its fixed-width elements. For each element it appends operator words, type
' phrases, descriptions and period qualifiers to txtTraduz. The grid takes its values from
' locArrayProporcional, which Fetch reads cell by cell; a double-click or Enter changes the
' current row's entry there, and Refresh makes the grid fetch it again. Moving the absences or
' faults column to "Personalizado" shows the matching frame and fills its grid when that grid has
' no coded rows.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrVerba
    Inherits SUControlador

    ''' <summary>
    ''' Frame holding the personalized absences grid; it is visible only while the current row's
    ''' column 4 is "Personalizado".
    ''' </summary>
    Public WithEvents FraAfastamentos As ISUFrame

    ''' <summary>
    ''' Frame holding the personalized faults grid; it is visible only while the current row's
    ''' column 5 is "Personalizado".
    ''' </summary>
    Public WithEvents FraFaltas As ISUFrame

    ''' <summary>
    ''' Rebuilds txtTraduz from scratch on each call. Parsing is by position: after the header up to
    ''' "&amp;", each element is a 2-character operator field followed by a 9-character sigla. In
    ''' the sigla, characters 1-2 are the type, 3-6 a numeric code and 7-8 a period offset. An
    ''' element whose operator field is "&amp;" opens a new step.
    ''' </summary>
    Private Sub TraduzFormula()

        Dim rsFormula As DAORecordset
        Dim locSQL As String
        Dim locSigla As String
        Dim locComposicao As String
        Dim locTipoFator As Short
        Dim locSinalOperador As String

        ' A blank or non-numeric code gives Val 0, which means no formula, so the box is only
        ' cleared.
        If Val(mskFormula.Text) = 0 Then
            txtTraduz.Clear()
            Exit Sub
        End If

        txtTraduz.Clear()

        ' Translation runs only while the box is visible. A failed query hides it, so later calls
        ' skip the query for as long as it stays hidden.
        If txtTraduz.Visible = True Then
            '-- Pesquisa a Formula.
            locSQL = "SELECT * from Formula WHERE  cdFormula = " & Val(mskFormula.Text)
            locSigla = ""
            locComposicao = ""
            locSinalOperador = ""
            If Not supCreateRecordset(locSQL, _
                0, _
                glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, _
                TipoRecordset.dbOpenSnapshot, _
                glbPlataforma, _
                rsFormula) Then

                txtTraduz.Visible = False

                Exit Sub
            Else

                '-- Verifica se o registro foi encontrado
                If rsFormula.EOF Then

                    rsFormula.Close()

                    Exit Sub
                Else
                    ' The composition string drives all of the output below; no other column of
                    ' the record is read.
                    locComposicao = rsFormula![dsComposicaoFormula].Value

                    '-- Verifica se existem informações na Formula
                    If Trim(locComposicao) = "& #" Then
                        txtTraduz.Clear()

                        Exit Sub
                    Else

                        ' Drops everything up to and including the "&" and the character after it.
                        locComposicao = Mid(locComposicao, InStr(locComposicao, "&") + 2)

                        ' Replaces the first remaining character with a space, so the first
                        ' element starts with an empty operator field.
                        locComposicao = " " & Mid(locComposicao, 2)
                        ' Each pass consumes one element: 2 + 9 characters, plus 2 more when a
                        ' step marker comes first. The loop stops when only "#" and spaces are
                        ' left.
                        While Trim(locComposicao) <> "#"

                            locSinalOperador = Trim(Mid(locComposicao, 1, 2))

                            ' A step marker is consumed, the real operator is read from the next
                            ' field, and the step begins on a new line. The operator is then reset
                            ' to a space so its symbol is not printed again below.
                            If locSinalOperador = "&" Then
                                locComposicao = Mid(locComposicao, 3)
                                locSinalOperador = Trim(Mid(locComposicao, 1, 2))
                                txtTraduz.Text &= Chr(13) & Chr(10)
                                ' Looks ahead at the type of the coming sigla, which sits at
                                ' characters 3-4 of the trimmed next 9 characters because the
                                ' operator field comes first. ZP and ZN steps get no operator
                                ' word.
                                If Trim(Mid(Trim(Mid(locComposicao, 1, 9)), 3, 2)) = "ZP" Or Trim(Mid(Trim(Mid(locComposicao, 1, 9)), 3, 2)) = "ZN" Then
                                Else
                                    Select Case locSinalOperador
                                        Case "+"
                                            txtTraduz.Text &= "Mais" & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                                        Case "-"
                                            txtTraduz.Text &= "Menos" & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                                        Case "*"
                                            txtTraduz.Text &= "Multiplicado por " & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                                        Case "/"
                                            txtTraduz.Text &= "Dividido por " & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                                    End Select
                                    locSinalOperador = " "
                                End If
                            End If

                            '-- O 'locSinalOperador' não tem Tratamento aqui porque ele só serve para falar(Mais)(Menos) Etc.
                            '-- Pega a Verba e Coloca na variavel
                            locComposicao = Mid(locComposicao, 3)
                            ' Sigla example: "VB001203" gives type "VB", code 0012 (read as 12)
                            ' and period offset "03".
                            locSigla = Trim(Mid(locComposicao, 1, 9))
                            locComposicao = Mid(locComposicao, 10)

                            '-- Trata o Operador e Tipo da verba.
                            If Trim(Mid(locSigla, 1, 2)) = "ZP" Or Trim(Mid(locSigla, 1, 2)) = "ZN" Then
                            Else
                                ' An empty operator field, as on the first element, prints a space
                                ' instead of a symbol.
                                txtTraduz.Text &= If(locSinalOperador = "", " ", locSinalOperador)
                            End If

                            '-- Tratamento para traduzir o tipo da verba
                            Select Case Trim(Mid(locSigla, 1, 2))
                                Case "FT"
                                    txtTraduz.Text &= " Aplicado na" & Chr(13) & Chr(10)
                                Case "FC"
                                    txtTraduz.Text &= " Aplicado na" & Chr(13) & Chr(10)
                                Case "IR"
                                    txtTraduz.Text &= " Aplicado na Tabela de" & Chr(13) & Chr(10)
                                Case "IF"
                                    txtTraduz.Text &= " Aplicado na Tabela de" & Chr(13) & Chr(10)
                                Case "II"
                                    txtTraduz.Text &= " Aplicado na Tabela de" & Chr(13) & Chr(10)
                                Case "ZN"
                                    txtTraduz.Text &= "Zera a Etapa com resultado negativo" & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                                Case "ZP"
                                    txtTraduz.Text &= "Zera a Etapa se tem valor na verba" & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                                Case "FI"
                                    txtTraduz.Text &= "Aplicado no Filtro" & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                            End Select 'Fim do tipo da verba

                            '-- Traduzir a Verba
                            If Trim(Mid(locSigla, 1, 2)) = "CD" Then
                                ' CD elements carry the decimal count in their code: "CD0002"
                                ' prints "2 casas decimais no resultado".
                                txtTraduz.Text &= CStr(CShort(Mid(locSigla, 3, 4))) & " casas decimais no resultado"

                            ElseIf Trim(Mid(locSigla, 1, 2)) = "ZP" Or Trim(Mid(locSigla, 1, 2)) = "ZN" Then
                                txtTraduz.Text &= " "
                            Else
                                ' The first four characters of the looked-up type description are
                                ' dropped before it is appended.
                                txtTraduz.Text &= Mid(Pesquisa_Descricao_Lancamento(Mid(locSigla, 1, 2)), 5)
                            End If

                            ' Every element, including CD, ZP and ZN, gets the description for its
                            ' type and numeric code. Characters 3-6 must be numeric, otherwise
                            ' CShort raises an error, which leaves the partly built text in the
                            ' box.
                            txtTraduz.Text &= " " & Pesquisa_Descricao_Conteudo(Mid(locSigla, 1, 2), CShort(Mid(locSigla, 3, 4)))

                            ' -1 marks types that refer to a period value; only for these is the
                            ' offset in characters 7-8 translated.
                            locTipoFator = 0
                            Select Case Trim(Mid(locSigla, 1, 2))

                                Case "VI"
                                    locTipoFator = -1

                                Case "VM"
                                    locTipoFator = -1

                                Case "ZP"
                                    locTipoFator = -1

                                Case "ZN"
                                    locTipoFator = -1

                                Case "VB"
                                    locTipoFator = -1

                                Case "VL"
                                    locTipoFator = -1

                                Case "CP"
                                    locTipoFator = -1
                                Case "CN"
                                    locTipoFator = -1

                                Case "MC"
                                    locTipoFator = -1

                                Case "QI"
                                    locTipoFator = -1

                                Case "QM"
                                    locTipoFator = -1

                                Case "HI"
                                    locTipoFator = -1

                                Case "HM"
                                    locTipoFator = -1

                            End Select

                            If locTipoFator = -1 Then

                                ' "00" means the current period and adds nothing. "01" (or "1"
                                ' once trimmed) means the previous month and "99" the last
                                ' occurrence. Any other number N is subtracted as months from
                                ' glbDtRef and shown as mm/yyyy, so "03" names the month three
                                ' before the reference date.
                                Select Case Trim(Mid(locSigla, 7, 2))
                                    Case "00"

                                    Case "01"
                                        txtTraduz.Text &= " do mês anterior "
                                    Case "99"
                                        txtTraduz.Text &= " da última ocorrência "
                                    Case Else
                                        If Trim(Mid(locSigla, 7, 2)) = "1" Then
                                            txtTraduz.Text &= " do mês anterior"
                                        Else
                                            txtTraduz.Text &= " de " & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", CDbl(Trim(Mid(locSigla, 7, 2))) * -1, glbDtRef), _
                                                                                "mm/yyyy", 0, 0)
                                        End If
                                End Select
                            End If

                            ' Each element ends on its own line.
                            txtTraduz.Text &= vbCrLf

                        End While
                    End If
                    rsFormula.Close()

                End If

            End If

        End If
    End Sub

    ''' <summary>
    ''' No handler changes column 1, which holds the verba, so a click there moves focus to column
    ''' 2, the first editable column.
    ''' </summary>
    Public Sub trgProporcional_Click()
        Try

            Dim locColunaAtiva As Integer

            locColunaAtiva = trgProporcional.ColumnIndex

            '....verifica se a grade está com  o foco na coluna 1(verba)
            If locColunaAtiva = 1 Then
                '....muda o foco para a coluna 2(Proporciona)
                trgProporcional.ColumnIndex = 2
            End If
        Catch
            supTrataErro(VB.Err(), vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' On reaching column 7, the cursor moves to column 2 of the next row. From the last row it
    ''' wraps back to row 1, since rows count from 1 and the last one equals Rows. The grid is then
    ''' scrolled so column 1 is the first visible column.
    ''' </summary>
    Public Sub trgProporcional_ColumnChange()
        Try

            '....Verifica se a coluna é a ultima
            If trgProporcional.ColumnIndex = 7 Then
                '....Verifica se foi a ultima remuneração
                If trgProporcional.RowIndex = trgProporcional.Rows Then
                    '....volta para a primeira linha
                    trgProporcional.RowIndex = 1
                Else
                    trgProporcional.RowIndex += 1
                End If

                trgProporcional.ColumnIndex = 2
            End If

            trgProporcional.FirstVisibleColumn = CShort(1)
        Catch
            supTrataErro(VB.Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Three-state cycle used by columns 4 and 5: Sim → Não → Personalizado → Sim. Any other input,
    ''' empty included, matches no case and returns Nothing, which the Habilitar methods treat as
    ''' not personalized.
    ''' </summary>
    Private Function buscarProximoStatus(ByVal parStatusAtual As String) As String
        Select Case parStatusAtual

            Case "Sim"
                buscarProximoStatus = "Não"
            Case "Não"
                buscarProximoStatus = "Personalizado"
            Case "Personalizado"
                buscarProximoStatus = "Sim"
        End Select

    End Function


    ''' <summary>
    ''' Columns 2, 3 and 6 flip between Sim and Não, and any value other than "Sim" becomes "Sim".
    ''' Columns 4 and 5 step through the three-state cycle and show or hide their personalized
    ''' frame. Other columns are left unchanged.
    ''' </summary>
    Public Sub trgProporcional_DblClick()
        Try

            '....Verifica qual a coluna está ativa
            Select Case trgProporcional.ColumnIndex
                    '....Coluna Proporcionalizar
                Case 2
                    If locArrayProporcional(trgProporcional.RowIndex).campo2 = "Sim" Then
                        locArrayProporcional(trgProporcional.RowIndex).campo2 = "Não"
                    Else
                        locArrayProporcional(trgProporcional.RowIndex).campo2 = "Sim"
                    End If
                    '....Coluna afastamento de Contrato
                Case 3
                    If locArrayProporcional(trgProporcional.RowIndex).campo3 = "Sim" Then
                        locArrayProporcional(trgProporcional.RowIndex).campo3 = "Não"
                    Else
                        locArrayProporcional(trgProporcional.RowIndex).campo3 = "Sim"
                    End If
                    '....Coluna Afastamentos
                Case 4
                    locArrayProporcional(trgProporcional.RowIndex).campo4 = buscarProximoStatus(locArrayProporcional(trgProporcional.RowIndex).campo4)
                    ' The frame's visibility follows the value of the row just changed.
                    Me.HabilitarAfastamentosPersonalizados(locArrayProporcional(trgProporcional.RowIndex).campo4)
                    '....Coluna Faltas
                Case 5
                    locArrayProporcional(trgProporcional.RowIndex).campo5 = buscarProximoStatus(locArrayProporcional(trgProporcional.RowIndex).campo5)
                    Me.HabilitarFaltasPersonalizadas(locArrayProporcional(trgProporcional.RowIndex).campo5)
                    '....Coluna Realizar Sobreposição
                Case 6
                    If locArrayProporcional(trgProporcional.RowIndex).campo6 = "Sim" Then
                        locArrayProporcional(trgProporcional.RowIndex).campo6 = "Não"
                    Else
                        locArrayProporcional(trgProporcional.RowIndex).campo6 = "Sim"
                    End If
            End Select 'trgProporcional.ColumnIndex

            ' The grid shows array data only through Fetch, so the row has to be refreshed for the
            ' change to appear.
            trgProporcional.Refresh(trgProporcional.RowIndex)
        Catch
            supTrataErro(VB.Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Shows the absences frame only for "Personalizado". It then makes sure the absences grid has
    ''' at least one row with a positive cdAfastamento. If there is none, it fills the grid for the
    ''' verba code in mskcdVerba, which is 0 when that box is blank.
    ''' </summary>
    Private Sub HabilitarAfastamentosPersonalizados(ByVal parTipoProporcionalizacao As String)
        Dim locAchouRegistro As Boolean

        locAchouRegistro = False

        FraAfastamentos.Visible = (parTipoProporcionalizacao = "Personalizado")

        If parTipoProporcionalizacao = "Personalizado" Then

            Me.glfGridAfastamentos.Dados.MoveFirst()

            While Not (Me.glfGridAfastamentos.Dados.EOF Or locAchouRegistro)
                ' The scan stops at the first positive code; rows with zero or negative codes do
                ' not count.
                locAchouRegistro = CBool(Me.glfGridAfastamentos.Dados.Fields("cdAfastamento").AsInteger > 0)
                Me.glfGridAfastamentos.Dados.MoveNext()
            End While

            If Not locAchouRegistro Then
                'adicionado codigo 9
                subPopularGridAfastamentos(9, CShort(Val(mskcdVerba.Text)))
            Else
                ' MoveNext has already run after the match, so the cursor is rewound to the first
                ' row.
                Me.glfGridAfastamentos.Dados.MoveFirst()
            End If

        End If


    End Sub

    ''' <summary>
    ''' Same steps as the absences version, using the faults frame, cdAusencia and
    ''' subPopularGridFaltas.
    ''' </summary>
    Private Sub HabilitarFaltasPersonalizadas(ByVal parTipoProporcionalizacao As String)
        Dim locAchouRegistro As Boolean

        locAchouRegistro = False

        Me.FraFaltas.Visible = (parTipoProporcionalizacao = "Personalizado")

        If parTipoProporcionalizacao = "Personalizado" Then

            Me.glfGridFaltas.Dados.MoveFirst()

            While Not (Me.glfGridFaltas.Dados.EOF Or locAchouRegistro)
                locAchouRegistro = CBool(Me.glfGridFaltas.Dados.Fields("cdAusencia").AsInteger > 0)
                Me.glfGridFaltas.Dados.MoveNext()
            End While

            If Not locAchouRegistro Then
                'adicionado codigo 9
                subPopularGridFaltas(9, CShort(Val(mskcdVerba.Text)))
            Else
                Me.glfGridFaltas.Dados.MoveFirst()
            End If

        End If


    End Sub


    ''' <summary>
    ''' The grid pulls each cell by row and column from locArrayProporcional, whose rows use the
    ''' same numbering as RowIndex. Columns outside 1-6 leave Value as it was passed in.
    ''' </summary>
    Public Sub trgProporcional_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgProporcional.Fetch
        Try
            Select Case Col

                Case 1
                    Value = Me.locArrayProporcional(Row).campo1

                Case 2
                    Value = Me.locArrayProporcional(Row).campo2

                Case 3
                    Value = Me.locArrayProporcional(Row).campo3

                Case 4
                    Value = Me.locArrayProporcional(Row).campo4

                Case 5
                    Value = Me.locArrayProporcional(Row).campo5

                Case 6
                    Value = Me.locArrayProporcional(Row).campo6

            End Select
        Catch
            supTrataErro(VB.Err(), vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Only Enter (13) has an effect here, and it makes the same per-column changes as a
    ''' double-click. Other keys pass through unchanged.
    ''' </summary>
    Public Sub trgProporcional_KeyPress(ByRef KeyAscii As Short)
        Try

            If KeyAscii = 13 Then


                Dim locColunaAtiva As Short = 0

                locColunaAtiva = trgProporcional.ColumnIndex

                With trgProporcional
                    '....Verifica qual a coluna está ativa
                    Select Case trgProporcional.ColumnIndex
                            '....Coluna Proporcionalizar
                        Case 2
                            If locArrayProporcional(trgProporcional.RowIndex).campo2 = "Sim" Then
                                locArrayProporcional(trgProporcional.RowIndex).campo2 = "Não"
                            Else
                                locArrayProporcional(trgProporcional.RowIndex).campo2 = "Sim"
                            End If
                            '....Coluna afastamento de Contrato
                        Case 3
                            If locArrayProporcional(trgProporcional.RowIndex).campo3 = "Sim" Then
                                locArrayProporcional(trgProporcional.RowIndex).campo3 = "Não"
                            Else
                                locArrayProporcional(trgProporcional.RowIndex).campo3 = "Sim"
                            End If
                            '....Coluna Afastamentos
                        Case 4
                            locArrayProporcional(trgProporcional.RowIndex).campo4 = buscarProximoStatus(locArrayProporcional(trgProporcional.RowIndex).campo4)
                            Me.HabilitarAfastamentosPersonalizados(locArrayProporcional(trgProporcional.RowIndex).campo4)
                            '....Coluna Faltas
                        Case 5
                            locArrayProporcional(trgProporcional.RowIndex).campo5 = buscarProximoStatus(locArrayProporcional(trgProporcional.RowIndex).campo5)
                            Me.HabilitarFaltasPersonalizadas(locArrayProporcional(trgProporcional.RowIndex).campo5)
                            '....Coluna Realizar Sobreposição
                        Case 6
                            If locArrayProporcional(trgProporcional.RowIndex).campo6 = "Sim" Then
                                locArrayProporcional(trgProporcional.RowIndex).campo6 = "Não"
                            Else
                                locArrayProporcional(trgProporcional.RowIndex).campo6 = "Sim"
                            End If
                    End Select 'trgProporcional.ColumnIndex

                    trgProporcional.Refresh(trgProporcional.RowIndex)

                End With 'trgProporcional

            End If
        Catch
            supTrataErro(VB.Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' On entry, a blank abbreviation is filled with the full description as a starting value.
    ''' </summary>
    Public Sub txtdsAbreviada_Enter()
        Try

            If Trim(txtDsAbreviada.Text) = "" Then
                txtDsAbreviada.Text = txtdsVerba.Text
            End If
        Catch
            supTrataErro(VB.Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' supCampoPreenchido runs only when supValidaCampo accepts the abbreviation.
    ''' </summary>
    Public Sub txtdsAbreviada_Leave()
        Try

            '-- Verifica se o preenchimento da Descrição Abreviada é válido
            If supValidaCampo(txtDsAbreviada) = False Then

                Exit Sub

            End If

            '-- Verifica se a Descrição Abreviada foi preenchido
            supCampoPreenchido(txtDsAbreviada)

        Catch
            supTrataErro(VB.Err(), vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Same order as the abbreviation field: the filled check runs only after validation passes.
    ''' </summary>
    Public Sub txtdsVerba_Leave()
        Try

            '-- Verifica se o preenchimento da Verba é válido
            If supValidaCampo(txtdsVerba) = False Then

                Exit Sub

            End If

            supCampoPreenchido(txtdsVerba)

        Catch
            supTrataErro(VB.Err(), vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Setting KeyAscii to 0 discards every typed character, so the translation text can only come
    ''' from TraduzFormula.
    ''' </summary>
    Public Sub txtTraduz_KeyPress(ByRef KeyAscii As Short)
        Try
            KeyAscii = 0

            Exit Sub

        Catch
            supTrataErro(VB.Err(), vbNullString)
        End Try
    End Sub
End Class
