' Drives an RPA emission screen: Form_Load prepares the grids and the default message code,
' sbbButtonBar_Imprime validates the filters and hands off to ImpressaoEntidade,
' sbbButtonBar_Limpa resets the screen, and ExcluiNovaLinhaEntidade removes an entity row. The
' entity grid is backed by glfMatrizEntidade, which is used from index 1, with slot 0 left unused.
' The selected entities reach the printing step through glbSelecaoAutonomo2. Each recordset query
' shares snpWork, which every method that opens it closes in its Finally block.
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrEmissaoRPA
    Inherits SUControlador









    Public WithEvents picEmissaoRat As ISUPictureBox

    Public WithEvents picReimpressaoRAT As ISUPictureBox

    ''' <summary>
    ''' Checks run in a fixed order: both dates are present, then both are valid, then the message
    ''' code exists, then an emission or reprint option is chosen, then an entity is chosen. The
    ''' first failure shows a message, returns focus to the offending field and leaves without
    ''' printing.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Try
            If mskDtDe.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If

            If mskdtAte.Text = "" Then
                supSMsgBox("Campo com conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If

            If Not VB6Methods.IsDate6(mskDtDe.Text) Then
                supSMsgBox("Data início inválida.", vbExclamation)
                supVoltaCampo(mskDtDe)
                Exit Sub
            End If

            If Not VB6Methods.IsDate6(mskdtAte.Text) Then
                supSMsgBox("Data fim inválida.", vbExclamation)
                supVoltaCampo(mskdtAte)
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcd) Then
                Exit Sub
            End If

            ' Val followed by CLng turns the typed code into a whole number before it is placed in
            ' the SQL, so "7x" becomes 7.
            If Not supCreateRecordset(String.Format("SELECT 
                    dsMensagem
                    ,inTipoNum 
                FROM EntidadeExternaParametros 
                WHERE cdMensagem = {0}", CLng(Val(mskcd.Text))), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tipo_RecorsetFORWARD, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If snpWork.EOF Then
                mskcd.Description = ""
                supSMsgBox("Valor inválido.", vbExclamation)
                supVoltaCampo(mskcd)
                Exit Sub
            Else
                ' inTipoNum is kept in glfTipoNumeracao; the value 0 later triggers the RPA
                ' numbering check.
                glfTipoNumeracao = snpWork("inTipoNum").Value
            End If

            If chkReimpressao.Checked = False AndAlso optSimula.Checked = False AndAlso optAtualiza.Checked = False Then
                supSMsgBox("Selecione uma opção do Controle de Emissão ou Reimpressão.", vbExclamation)
                supVoltaCampo(chkReimpressao)
                Exit Sub
            End If

            Dim ino As Short
            For ino = 1 To VB6ArrayMethods.UBound6(glfMatrizEntidade, 1)
                If Trim(glfMatrizEntidade(ino).campo1) = "0" OrElse Val(glfMatrizEntidade(ino).campo1) > 0 Then
                    Exit For
                End If
            Next

            If ino > VB6ArrayMethods.UBound6(glfMatrizEntidade, 1) Then
                supSMsgBox("Selecione uma Entidade.", vbExclamation)
                supVoltaCampo(trgEntidade)
                Exit Sub
            End If

            ' Numbering is validated only for numbering type 0 and only when not simulating, so a
            ' simulation never runs validaNumeracaoRPA.
            If glfTipoNumeracao = 0 Then
                If optSimula.Checked = False Then
                    If validaNumeracaoRPA() = False Then
                        Exit Sub
                    End If
                End If
            End If

            ' Slot 0 stays unused. Every grid row's campo1 is then appended from index 1, not only
            ' the rows that passed the check above.
            ReDim glbSelecaoAutonomo2(0)
            'Montando NumEntidades a serem emitidas 
            For ino = 1 To VB6ArrayMethods.UBound6(glfMatrizEntidade, 1)
                ReDim Preserve glbSelecaoAutonomo2(VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1) + 1)
                glbSelecaoAutonomo2(VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1)) = Trim(glfMatrizEntidade(ino).campo1)
            Next ino

            ' Only the ATUALIZA mode asks for confirmation, because it assigns and stores
            ' sequential RPA numbers; answering No cancels the print.
            If optAtualiza.Checked = True Then
                If supFMsgBox("O sistema alerta que na Emissão FINAL (controle emissão = ATUALIZA), " & _
                       "será dada uma numeração sequencial de RPA e este será guardado pelo sistema para posterior" & _
                       " reimpressão. Confirma a emissão e sua ATUALIZAÇÃO no CONTROLE de Emissão?", vbQuestion + vbYesNo, 0) = vbNo Then
                    Exit Sub
                End If
            End If

            ImpressaoEntidade()
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        Finally
            ' Finally also runs after each Exit Sub inside Try, so the recordset is closed on
            ' every path; the ?. skips the call when snpWork was never created.
            snpWork?.Close()
        End Try
    End Sub

    ''' <summary>
    ''' Clears the fields, returns to the first tab and puts focus on the start date.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Call LimpaCampos()
            Call TrocaTab(picTabs, 0)
            supVoltaCampo(mskDtDe)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Each row after the current one is moved up one slot, overwriting the current row, and the
    ''' array is then shrunk by one. For example, with 3 rows and RowIndex 2, row 3 is copied into 2
    ''' and the upper bound becomes 2.
    ''' </summary>
    Private Sub ExcluiNovaLinhaEntidade()
        Dim ino As Short
        ' A RowIndex of 0 or less means no row is selected, so nothing is removed.
        If Me.trgEntidade.RowIndex <= 0 Then Exit Sub
        For ino = trgEntidade.RowIndex + 1 To trgEntidade.Rows
            glfMatrizEntidade(ino - 1).campo1 = glfMatrizEntidade(ino).campo1
            glfMatrizEntidade(ino - 1).campo2 = glfMatrizEntidade(ino).campo2
        Next ino
        ReDim Preserve glfMatrizEntidade(VB6ArrayMethods.UBound6(glfMatrizEntidade, 1) - 1)

        ' When the last row is removed, a fresh row is added so the grid is never empty.
        If VB6ArrayMethods.UBound6(glfMatrizEntidade, 1) = 0 Then
            Call IncluiNovaLinhaEntidade()
        Else
            trgEntidade.Rows = VB6ArrayMethods.UBound6(glfMatrizEntidade, 1)
            Call trgEntidade.Refresh(0)
        End If
    End Sub

    Public Sub Form_Load()
        Try

            Call ajustaPropriedadesPadrao(Me.Form)

            Call TrocaTab(picTabs, 0)


            picEmissaoRat.Visible = True
            picReimpressaoRAT.Visible = True

            optSimula.Enabled = True
            optAtualiza.Enabled = True

            trgEntidade.Column(2).HelpButton = True
            trgReimpressao.Column(5).HelpButton = True

            mskcd.Text = "1"
            If Not supCreateRecordset("SELECT dsMensagem FROM EntidadeExternaParametros WHERE cdMensagem = 1", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, Tipo_RecorsetFORWARD, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            If snpWork.EOF = False Then
                mskcd.Description = snpWork("dsMensagem").Value
            End If

            ' The title gets a suffix only when the preselection's inTipoEntidade is 1.
            If glbSelecaoAutonomo.inTipoEntidade = 1 Then Me.Form.Text &= "/Contribuinte Individual"

            trgEntidade.Column(1).HelpButton = True
            trgEntidade.Enabled = True
            trgEntidade.ColumnIndex = 1

            ReDim glfMatrizEntidade(0)
            ReDim glfMatrizReciboGPS(0)
            If VB6ArrayMethods.UBound6(glbSelecaoAutonomo2, 1) = 0 Then
                Call IncluiNovaLinhaEntidade()
                glfMatrizEntidade(1).campo1 = "0"
                glfMatrizEntidade(1).campo2 = "0"
                glfMatrizEntidade(1).campo3 = "Todos"
            Else
                ReDim glbSelecaoAutonomo2(0)
                glfMatrizEntidade(1).campo1 = "0"
                glfMatrizEntidade(1).campo2 = "0"
                glfMatrizEntidade(1).campo3 = "Todos"
                trgEntidade.Refresh(0)
                Call IncluiNovaLinhaEntidade()
            End If

            trgEntidade.Refresh(0)
            trgReimpressao.Refresh(0)

        Catch ex As Exception
            ReDim glbSelecaoAutonomo2(0)

            Call IncluiNovaLinhaEntidade()
            glfMatrizEntidade(1).campo1 = "0"
            glfMatrizEntidade(1).campo2 = "0"
            glfMatrizEntidade(1).campo3 = "Todos"
            trgEntidade.Refresh(0)
            trgReimpressao.Refresh(0)
        Finally
            snpWork?.Close()
        End Try

    End Sub

End Class
