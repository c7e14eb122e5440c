' Drives a screen's option buttons, check boxes and date grid, and provides lookups used elsewhere
' in the class. The option handlers switch which frame is visible according to optDistinto, then
' enable or lock the frame and its two check boxes according to optEscala. PerdeValeTransporte and
' ProcuraOrganogramaPrincipal each read one value from one database row. ProcuraOrgaoPai walks up
' the Lotacao hierarchy, keeping its position in the shared glfcdOrgao field. The grid handlers
' read rows from glfMostra, show them, and copy the chosen row's months into the two date masks.
Imports SULibrary

Partial Public Class clrCalculoValeTransp
    Inherits SULibrary.SUControlador

    Private dadosSelecaoFuncionario As New Seleciona
    Private glfDtApura As String = ""
    Private glfDtRefDesconto As String = ""
    Private glfDtFimPeriodo As String = ""
    Private glfDtInicioPeriodo As String = ""
    Private glfCdMatriculaAnt As String = ""
    Private glfSqContratoAnt As String = ""
    ''' <summary>
    ''' Holds the Lotacao code that ProcuraOrgaoPai climbs from and leaves its result in, so it must
    ''' be set before that call.
    ''' </summary>
    Private glfcdOrgao As String = ""
    Private glfMascara As String = ""
    Private glfTeste As String = ""
    Private glfNaOrgao As String = ""
    Private glfDeletar As New VBLibrary.VB6FixedString(1)
    Private glfTabelaWork As String = ""
    Private glfNomeTabela As String = ""
    Private glfLinha As String = ""
    Private glfDetalhe As String = ""
    Private glfdtEscalaAnt As String = ""

    ''' <summary>
    ''' optDistinto decides which frame shows. When optEscala is off, the two Apura boxes are
    ''' disabled but ticked to match chkInFerias and chkInFeriado. They are never unticked here, so
    ''' a box that was ticked earlier stays ticked.
    ''' </summary>
    Sub optApuracao_Click()
        Try
            If optDistinto.Value = False Then
                FraPeriodos.Visible = False
                FraPelaDtApuracao.Visible = True
            Else
                FraPeriodos.Visible = True
                FraPelaDtApuracao.Visible = False
            End If
            If optEscala.Value = True Then
                FraPelaDtApuracao.Enabled = True
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Enabled = True
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Enabled = True
                End If
            Else
                FraPelaDtApuracao.Enabled = False
                chkInFeriasApura.Enabled = False
                chkInFeriadoApura.Enabled = False
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Value = 1
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Value = 1
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies only the enable rules, not the visibility rules, and only after supValidaCampo
    ''' accepts the control. A rejected value leaves every control as it was.
    ''' </summary>
    Sub optApuracao_Leave()
        Try
            ' Verifica se algum campo foi preenchido do modo errado
            If supValidaCampo(optApuracao) = False Then Exit Sub

            'Verifica se habilita com base em Apuracao ou pela escala
            If optEscala.Value = True Then
                FraPelaDtApuracao.Enabled = True
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Enabled = True
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Enabled = True
                End If
            Else
                FraPelaDtApuracao.Enabled = False
                chkInFeriasApura.Enabled = False
                chkInFeriadoApura.Enabled = False
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Value = 1
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Value = 1
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same logic as optApuracao_Click, so both option buttons leave the frames in the same state.
    ''' </summary>
    Sub optEscala_Click()
        Try
            If optDistinto.Value = False Then
                FraPeriodos.Visible = False
                FraPelaDtApuracao.Visible = True
            Else
                FraPeriodos.Visible = True
                FraPelaDtApuracao.Visible = False
            End If
            If optEscala.Value = True Then
                FraPelaDtApuracao.Enabled = True
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Enabled = True
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Enabled = True
                End If
            Else
                FraPelaDtApuracao.Enabled = False
                chkInFeriasApura.Enabled = False
                chkInFeriadoApura.Enabled = False
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Value = 1
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Value = 1
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Mirrors optApuracao_Leave for the other option button.
    ''' </summary>
    Sub optEscala_Leave()
        Try
            If supValidaCampo(optEscala) = False Then Exit Sub
            'Verifica se habilita com base em Apuracao ou pela escala
            If optEscala.Value = True Then
                FraPelaDtApuracao.Enabled = True
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Enabled = True
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Enabled = True
                End If
            Else
                FraPelaDtApuracao.Enabled = False
                chkInFeriasApura.Enabled = False
                chkInFeriadoApura.Enabled = False
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Value = 1
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Value = 1
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns the inPerdeValeTransporte flag, as text, for one cdAfastamento code. It returns ""
    ''' when the recordset cannot be opened or no row matches.
    ''' </summary>
    Private Function PerdeValeTransporte(ByVal Pcod As Object) As String

        Dim rs As VBLibrary.DAORecordset

        PerdeValeTransporte = ""

        ' Prefixing "" lets Val accept Nothing, and Val turns empty or non-numeric text into 0.
        ' The query therefore always gets a number: an input of "12A" becomes 12.
        If Not supCreateRecordset(CStr("SELECT inPerdeValeTransporte" & vbCrLf &
                        "                        FROM MotivoAfastamento " & vbCrLf &
                       "                       WHERE cdAfastamento = " & Val("" & Pcod)), 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.SUSoForwardOnly, glbPlataforma, rs) Then Exit Function

        With rs
            ' Only the first matching row is read.
            If Not .EOF Then
                PerdeValeTransporte = CStr(.Item("inPerdeValeTransporte").Value)
            End If
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Opens the Empresa table by name and returns cdOrganograma from its first row. It returns 0
    ''' when the table is empty or the recordset cannot be created, because an unassigned Short
    ''' function returns 0.
    ''' </summary>
    Private Function ProcuraOrganogramaPrincipal() As Short

        Dim rs As VBLibrary.DAORecordset

        If Not supCreateRecordset("Empresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSoForwardOnly, glbPlataforma, rs) Then Exit Function
        With rs
            ProcuraOrganogramaPrincipal = CShort(If(.EOF, 0, .Item("cdOrganograma").Value))
            .Close()
        End With

    End Function

    ''' <summary>
    ''' Each pass reduces glfcdOrgao by one mask level and looks that code up. The loop stops when
    ''' no Lotacao row exists, leaving the unmatched reduced code in glfcdOrgao. It also stops once
    ''' the row's nrNivel is at or below glfInQuebraVale. For example, with glfInQuebraVale 2, a
    ''' parent at level 3 keeps climbing and one at level 2 stops.
    ''' </summary>
    Private Sub ProcuraOrgaoPai()

        Dim rs As VBLibrary.DAORecordset

        Do
            glfcdOrgao = supDesceNivelMascara(glfcdOrgao, glfMascara)

            ' Doubling single quotes keeps the code inside the SQL string literal.
            If Not supCreateRecordset("SELECT * " & vbCrLf &
                                 "                        FROM Lotacao " & vbCrLf &
                                "                       WHERE cdLotacao ='" & Replace(glfcdOrgao, "'", "''") & "'", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SUSoForwardOnly, glbPlataforma, rs) Then Exit Sub

            If rs.EOF Then
                Exit Do
            End If

            ' Takes the code as stored in the table, so the next pass reduces that value.
            glfcdOrgao = CStr(rs("cdLotacao").Value)
            glfNivel = CShort(rs("nrNivel").Value)

            If glfNivel <= glfInQuebraVale Then
                Exit Do
            End If
        Loop

        ' Reached only through Exit Do. A failed supCreateRecordset leaves the sub before this
        ' line.
        rs.Close()

    End Sub

    Sub trgMostraData_CellChange()
        Try
            supTGCellChange(TrgMostradata)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Acts only on rows whose campo1 is filled. campo2 goes to the apuração mask and campo1 to the
    ''' desconto mask. Each field is then rebuilt as "01/" plus the mask's formatted month and year,
    ''' giving a first-of-month date string. Focus finally returns to mskDtRefDesconto.
    ''' </summary>
    Sub TrgMostradata_Click()
        Try
            If Not glfMostra(TrgMostradata.RowIndex).campo1 = "" Then
                mskDtApura.Text = VBLibrary.VB6Methods.Format6(glfMostra(TrgMostradata.RowIndex).campo2, "mmyyyy", 0, 0)
                glfDtApura = "01/" & mskDtApura.FormattedText
                mskDtRefDesconto.Text = VBLibrary.VB6Methods.Format6(glfMostra(TrgMostradata.RowIndex).campo1, "mmyyyy", 0, 0)
                glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText
                supVoltaCampo(mskDtRefDesconto)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand: trimmed campo1 for column 1 and campo2 for column 2. Other
    ''' columns leave Value untouched. Nothing is set while the grid's current RowIndex is 0.
    ''' </summary>
    Public Sub trgMostraData_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrgMostradata.Fetch
        Try
            If TrgMostradata.RowIndex = 0 Then
                Exit Sub
            End If
            Select Case Col
                Case 1 : Value = Trim(glfMostra(Row).campo1)
                Case 2 : Value = Trim(glfMostra(Row).campo2)
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub trgMostraData_Enter()
        Try
            supTGGotFocus(TrgMostradata)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the owning form to SUControlador, which the sup* helpers used above belong to.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
