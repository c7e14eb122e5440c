' Builds the columns of the trgCargo grid and handles the lookup buttons and exit checks of the
' job-type, legal-document, external-entity and contest code fields. Each lookup button fills
' shared glb variables (connection, table, fields, column titles, return field and, in some cases,
' an SQL query) and then calls a lookup routine, whose pick is read back from glbItemSelect. An
' empty glbItemSelect means nothing was picked. After a pick, the code is written into the masked
' field, and focus either moves on with a TAB key press or goes back through supVoltaCampo. The
' three Leave handlers look the code up with BuscaDescricao and warn when no description comes
' back.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConcurso
    Inherits SULibrary.SUControlador

#Region "Controles"
#End Region

#Region "Evento aerStatus"
    ''' <summary>
    ''' Defines every column of trgCargo through one AdicionarColuna call each. The argument lists
    ''' differ in alignment, data type, title, mask, length and width, so any new column must follow
    ''' the same parameter order.
    ''' </summary>
    Private Sub CriarColunasGridCargoFuncoes()
        ' A single delegate is shared by all columns, so InformarColunaAdicionada is the one place
        ' that reacts to each column being added.
        Dim eventoBase As New ISUGridExtensions.EventoAposAdicionarColuna(AddressOf InformarColunaAdicionada)

        With trgCargo
            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Cargo", sutgrAlignmentRight, True, 391010, True, True, 0, "####", True, Nothing, 0, False, Nothing, 9, False, True, True, eventoBase)

            .AdicionarColuna(sutgrAlignmentLeft, Nothing, False, "Descrição", sutgrAlignmentLeft, False, 391011, False, False, 30, "", False, Nothing, 0, False, Nothing, 40, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Nível", sutgrAlignmentRight, True, 0, True, False, 0, "###0", True, Nothing, 0, False, Nothing, 9, True, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentLeft, Nothing, False, "Descrição do Nível", sutgrAlignmentLeft, False, 0, False, False, 0, "&&&&&", False, Nothing, 0, False, Nothing, 23, False, True, False, eventoBase)

            ' Função is the only character-typed key column here. It takes a length of 6 and has
            ' no mask, unlike the numeric columns that use "####".
            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeChar, True, "Função", sutgrAlignmentRight, True, 0, True, False, 6, "", False, Nothing, 0, False, Nothing, 8, True, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentLeft, Nothing, False, "Descrição da Função", sutgrAlignmentLeft, False, 0, False, False, 0, "", False, Nothing, 0, False, Nothing, 40, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Estrutura", sutgrAlignmentRight, True, 391012, False, False, 0, "####", True, Nothing, 0, False, Nothing, 9, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Grupo", sutgrAlignmentRight, True, 391013, False, False, 0, "####", True, Nothing, 0, False, Nothing, 8, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Seq.", sutgrAlignmentRight, True, 391014, False, False, 0, "####", True, Nothing, 0, False, Nothing, 8, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentLeft, Nothing, False, "Faixa Salarial", sutgrAlignmentLeft, False, 391015, False, False, 0, "", False, Nothing, 0, False, Nothing, 25, False, True, False, eventoBase)

            ' The mask "###,###,##0.00" always shows two decimals and at least one integer digit,
            ' so zero displays as 0.00.
            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, False, "Valor Salarial", sutgrAlignmentRight, False, 391016, False, False, 0, "###,###,##0.00", False, Nothing, 0, False, Nothing, 15, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Vínculo", sutgrAlignmentRight, True, 391017, False, False, 0, "####", True, Nothing, 0, False, Nothing, 7, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Tipo Prova", sutgrAlignmentRight, True, 391018, False, False, 0, "####", True, Nothing, 0, False, Nothing, 10, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Nro. Vagas", sutgrAlignmentRight, False, 391019, False, False, 0, "####", False, Nothing, 0, False, Nothing, 10, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Nro. Vagas Deficientes", sutgrAlignmentRight, False, 0, False, False, 0, "####", False, Nothing, 0, False, Nothing, 22, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "%  Vagas Deficientes", sutgrAlignmentRight, False, 0, False, False, 0, "####", False, Nothing, 0, False, Nothing, 20, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "Nro. Vagas Cota Racial", sutgrAlignmentRight, False, 0, False, False, 0, "####", False, Nothing, 0, False, Nothing, 22, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentRight, sutgrColumnDataTypeNumeric, True, "%  Vagas Cota Racial", sutgrAlignmentRight, False, 0, False, False, 0, "####", False, Nothing, 0, False, Nothing, 23, False, True, False, eventoBase)

            ' The length of 10 matches the mask "DD/MM/YYYY", which has 2 + 1 + 2 + 1 + 4 = 10
            ' characters. Data Publicação Resultado below uses the same pair.
            .AdicionarColuna(sutgrAlignmentLeft, sutgrColumnDataTypeDate, True, "Data Homologação", sutgrAlignmentLeft, True, 391020, False, False, 10, "DD/MM/YYYY", False, Nothing, 0, False, Nothing, 16, False, True, False, eventoBase)

            ' Numeric column with a "0000 / 0000" mask, so the two four-digit parts are shown with
            ' zeros filled in.
            .AdicionarColuna(sutgrAlignmentLeft, sutgrColumnDataTypeNumeric, True, "Decreto / Lei", sutgrAlignmentLeft, False, 391021, False, False, 0, "0000 / 0000", True, Nothing, 0, False, Nothing, 13, False, True, False, eventoBase)

            .AdicionarColuna(sutgrAlignmentLeft, sutgrColumnDataTypeDate, True, "Data Publicação Resultado", sutgrAlignmentLeft, True, 391023, False, False, 10, "DD/MM/YYYY", False, Nothing, 0, False, Nothing, 25, False, True, False, eventoBase)

            Dim coluna As SUGridColumn

            ' This is the only column whose returned SUGridColumn is kept, because its VList has
            ' to be filled after creation. It is created with sutgrVListTypeCombo, so it shows a
            ' combo list.
            coluna = .AdicionarColuna(sutgrAlignmentLeft, sutgrColumnDataTypeNumeric, True, "Quadro", sutgrAlignmentLeft, False, 0, False, False, 0, "####", True, Nothing, 17, True, sutgrVListTypeCombo, 15, False, True, False, eventoBase)

            ' Each item stores its code in Data ("1" to "3") and shows its label in Text. A saved
            ' value of 2 is therefore displayed as Específico.
            With coluna.VList
                .Add(New SUGridVListItem With {.Data = "1", .Text = "Geral"})
                .Add(New SUGridVListItem With {.Data = "2", .Text = "Específico"})
                .Add(New SUGridVListItem With {.Data = "3", .Text = "Especial"})
            End With

            .AdicionarColuna(sutgrAlignmentLeft, sutgrColumnDataTypeChar, True, "Observação", sutgrAlignmentLeft, False, 391022, False, False, 200, "", False, Nothing, 0, False, Nothing, 100, False, True, False, eventoBase)

            ' The ID column is created with width 0 and with the flags that are True on the other
            ' columns set to False.
            .AdicionarColuna(sutgrAlignmentLeft, Nothing, False, "ID", sutgrAlignmentLeft, False, 0, False, False, 0, "&&&&&", False, Nothing, 0, False, Nothing, 0, False, False, False, eventoBase)
        End With
    End Sub
#End Region

#Region "Tipo de Cargo"
    ''' <summary>
    ''' Opens the TipoCargo lookup. A picked code is placed in the field, and TAB moves focus on so
    ''' that mskcdTipoCargo_Leave checks it.
    ''' </summary>
    Public Sub mskcdTipoCargo_ButtonClick()
        Try
            ' Altera o cursor
            VB6Methods.DoEvents6()
            ' glbSQL and glbItemSelect are shared by all lookups. Clearing them keeps a query or
            ' pick left over from an earlier lookup from affecting this one.
            glbSQL = ""

            glbItemSelect = ""
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Cargo"
            glbNomeTabela = "TipoCargo"
            glbCampo = "[cdTipoCargo] [dsTipoCargo]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoCargo"
            ' The lookup reads the glb values set just above, so they must all be assigned before
            ' this call.
            Call supConsultaTabela("", Nothing)


            ' An empty glbItemSelect means the lookup ended with no pick, and the field is then
            ' left as it was.
            If glbItemSelect <> "" Then
                mskcdTipoCargo.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Checks the typed job-type code when focus leaves the field.
    ''' </summary>
    Public Sub mskcdTipoCargo_Leave()
        Try
            ' Cleared first so that a description from a previous code never stays beside a new or
            ' empty one.
            mskcdTipoCargo.Description = ""
            ' Empty text and "0" count as no code and are not looked up. For example, Text "0"
            ' leaves Description empty and shows no message.
            If mskcdTipoCargo.Text <> "" And mskcdTipoCargo.Text <> "0" Then

                'Conta
                mskcdTipoCargo.Description = BuscaDescricao("TipoCargo", mskcdTipoCargo.Text, "cdTipoCargo", "dsTipoCargo", "")

                ' BuscaDescricao returning blank or spaces means the code is not in TipoCargo, so
                ' the user is warned and sent back to the field.
                If Trim(mskcdTipoCargo.Description) = "" Then
                    supSMsgBox("Tipo de cargo não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdTipoCargo)
                End If

            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "Decreto / Lei"
    ''' <summary>
    ''' Lookup for TipoDocumentoLegal. Unlike the other buttons, it returns focus to the field with
    ''' supVoltaCampo instead of sending TAB.
    ''' </summary>
    Public Sub mskcdTipoDocumentoLegal_ButtonClick()
        Try
            'Altera o cursor
            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'Define o database a ser utilizado
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Documento Legal"
            glbNomeTabela = "TipoDocumentoLegal"
            glbCampo = "[cdTipoDocumentoLegal] [DsTipoDocumentoLegal]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdTipoDocumentoLegal"
            ' A custom query limits the list to codes above zero and sorts it by description,
            ' which matches the Leave handler treating "0" as no code.
            glbSQL = "SELECT * 
                        FROM TipoDocumentoLegal 
                       WHERE cdTipoDocumentoLegal > 0 
                    ORDER BY DsTipoDocumentoLegal"
            Call supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdTipoDocumentoLegal.Text = glbItemSelect

            End If
            Call supVoltaCampo(mskcdTipoDocumentoLegal)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the legal-document code on exit in the same way as the job-type field. Empty text
    ''' and "0" are skipped.
    ''' </summary>
    Public Sub mskcdTipoDocumentoLegal_Leave()
        Try
            mskcdTipoDocumentoLegal.Description = ""
            If mskcdTipoDocumentoLegal.Text <> "" And mskcdTipoDocumentoLegal.Text <> "0" Then

                'Conta
                mskcdTipoDocumentoLegal.Description = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDocumentoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")

                If Trim(mskcdTipoDocumentoLegal.Description) = "" Then
                    supSMsgBox("Tipo de documento não cadastrado.", vbExclamation)
                    supVoltaCampo(mskcdTipoDocumentoLegal)
                End If

            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
#End Region

#Region "Orgão/Entidade Externa"
    ''' <summary>
    ''' Lookup for EntidadeExterna. The list is sorted by NmEntidade, and a pick is followed by TAB
    ''' so that the Leave handler validates it.
    ''' </summary>
    Public Sub mskcdEntidadeExterna_ButtonClick()
        Try

            ' Altera o cursor
            VB6Methods.DoEvents6()

            glbItemSelect = ""
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'Define o database a ser utilizado
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Entidade Externa"
            glbNomeTabela = "EntidadeExterna"
            glbCampo = "[cdEntidade] [NmEntidade]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdEntidade"
            glbSQL = "SELECT * 
                        FROM EntidadeExterna
                    ORDER BY NmEntidade "
            Call supConsultaTabela("", Nothing)


            If glbItemSelect <> "" Then
                mskcdEntidadeExterna.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the external entity code on exit. An unknown code clears the description, shows a
    ''' warning and sends focus back to the field.
    ''' </summary>
    Public Sub mskcdEntidadeExterna_Leave()

        Try
            mskcdEntidadeExterna.Description = ""

            If mskcdEntidadeExterna.Text <> "" And mskcdEntidadeExterna.Text <> "0" Then

                'Conta
                mskcdEntidadeExterna.Description = BuscaDescricao("EntidadeExterna", mskcdEntidadeExterna.Text, "cdEntidade", "NmEntidade", "")
                If Trim(mskcdEntidadeExterna.Description) = "" Then
                    supSMsgBox("Órgão ou Entidade Externa não cadastrada.", vbExclamation)
                    supVoltaCampo(mskcdEntidadeExterna)
                End If
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

#Region "Concurso Torravo / Orgão concurso"
    ''' <summary>
    ''' Opens the contest lookup, which depends on the type chosen in cboTipo.
    ''' </summary>
    Public Sub mskConcurso_ButtonClick()
        Try
            'Altera o cursor
            VB6Methods.DoEvents6()

            ' ListIndex -1 means no type is selected, so the lookup cannot run. Focus goes to
            ' cboTipo only when it is enabled, and the method exits either way.
            If cboTipo.ListIndex = -1 Then
                If cboTipo.Enabled Then
                    supVoltaCampo(cboTipo)
                End If
                Exit Sub
            End If

            ' The selected ListIndex (0 for the first entry) is passed as the contest type. The
            ' pick is then read from glbItemSelect.
            Call Concurso.ConsultaTabelaConcurso("Concurso", cboTipo.ListIndex, "", "")

            If glbItemSelect <> "" Then
                ' With a contest chosen, Leitura runs right after the code is set, so it sees the
                ' new value.
                mskConcurso.Text = glbItemSelect
                Leitura()
            Else
                ' If no contest was picked, focus returns to the contest field.
                supVoltaCampo(mskConcurso)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

#End Region


End Class
