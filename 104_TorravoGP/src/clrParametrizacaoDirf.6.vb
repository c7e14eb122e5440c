' Handles the field and tab events of the DIRF parametrization form, and seeds the base-year-2002
' DIRF tables with fixed rows. The Leave handlers first pass each field through supValidaCampo.
' They then look up or check the typed value, and on a bad value they show a message and send
' focus back with supVoltaCampo. The base-year Leave and Enter handlers share locAnoBase: Leave
' stores the typed year and loads its installation, and Enter refills an empty field from it. Tab
' events let ValidaTab approve a switch, then focus the first usable control of the new tab. The
' 2002 routines write column, topic and column-topic rows that refer to one another through
' matching year, type, column, topic and subtopic codes.
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports VBLibrary
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports VBLibrary.clsTela


Partial Public Class clrParametrizacaoDirf
    Inherits SUControlador

    ''' <summary>
    ''' Checks the label code when the field is left. An empty field is not an error here: the
    ''' handler switches the tabs back to the first page and stops, so no lookup runs.
    ''' </summary>
    Public Sub mskcdEtiqueta_Leave()
        Try
            If Not supValidaCampo(mskcdEtiqueta) Then Exit Sub

            If Not supCampoPreenchido(mskcdEtiqueta) Then
                TrocaTab(picTabs, 0)
                Exit Sub
            End If

            ' LeEtiqueta's result is kept as the field's Description. The two checks below treat
            ' an empty result and the exact text "1" as two different failures with different
            ' messages. Any other value is accepted as the description.
            mskcdEtiqueta.Description = LeEtiqueta(mskcdEtiqueta.Text)

            If mskcdEtiqueta.Description = "" Then
                supSMsgBox("Relatório não cadastrado.", 48)
                supVoltaCampo(mskcdEtiqueta)
            ElseIf mskcdEtiqueta.Description = "1" Then
                supSMsgBox("Código da etiqueta não cadastrado.", 48)
                supVoltaCampo(mskcdEtiqueta)
            End If

        Catch
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Same flow as the label handler: an empty field returns to the first tab, and an empty result
    ''' from LeFormatacao means the format code is not registered.
    ''' </summary>
    Public Sub mskCdFormatacao_Leave()
        Try
            If Not supValidaCampo(mskCdFormatacao) Then Exit Sub

            If Not supCampoPreenchido(mskCdFormatacao) Then
                TrocaTab(picTabs, 0)
                Exit Sub
            End If

            mskCdFormatacao.Description = LeFormatacao(mskCdFormatacao.Text)

            If mskCdFormatacao.Description = "" Then
                supSMsgBox("Código do formato não cadastrado!", 48)
                supVoltaCampo(mskCdFormatacao)
            End If


        Catch
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Val returns 0 for empty text or text that does not start with a number, so an unfilled field
    ''' is prefilled with the year remembered by the last successful Leave.
    ''' </summary>
    Public Sub mskdtAnoBase_Enter()
        Try
            If Val(mskdtAnoBase.Text) = 0 Then

                mskdtAnoBase.Text = locAnoBase

            End If

        Catch
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Loads the DIRF installation for the typed base year and, only when one exists, enables the
    ''' save button.
    ''' </summary>
    Public Sub mskdtAnoBase_Leave()

        Dim rdcLocal As DAORecordset
        Dim strSQL As String

        Try

            If Not supValidaCampo(mskdtAnoBase) Then Exit Sub
            If Not supCampoPreenchido(mskdtAnoBase) Then Exit Sub

            ' locAnoBase is updated before the installation check, so the Enter handler will offer
            ' this year again even if no installation is found for it.
            locAnoBase = Val(mskdtAnoBase.Text)

            ' The year reaches the SQL as the number produced by Val. For example, typed text
            ' "2009" gives "SELECT TOP 1 * FROM InstalacaoDirf WHERE dtAnoBase = 2009".
            strSQL = "SELECT TOP 1 * FROM InstalacaoDirf WHERE dtAnoBase = " & locAnoBase
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsSnapShot, glbPlataforma, rdcLocal) Then
                'ERRO
                Exit Sub
            End If

            ' No row means no installation for that year. The recordset is closed and focus goes
            ' back to the year, and the save button is left as it was.
            If rdcLocal.EOF Then
                supSMsgBox("Instalação não encontrada. Se desejar, instale pelo programa Especial 15.", 64)

                rdcLocal.Close()
                supSelecionaCampo(mskdtAnoBase)
                supVoltaCampo(mskdtAnoBase)
                Exit Sub
            End If

            'OBS(01/02/2010) - A Tab ficava alternando as paginas ao dar duplo-clique
            VB6Methods.DoEvents6()

            ' MostraInstalacao runs only after the year has a matching installation row, and the
            ' save button is enabled only after it returns without an error.
            Call MostraInstalacao()

            sbbButtonBar.Buttons("grava").Enabled = True

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the declarant nature and sets the foundation checkbox to match. Empty text is not
    ''' in the allowed set, so it also gets the message.
    ''' </summary>
    Public Sub mskNatureza_Leave()

        Try

            If Not supValidaCampo(mskNatureza) Then Exit Sub

            If Not (mskNatureza.Text = "0" Or mskNatureza.Text = "1" Or mskNatureza.Text = "2" Or mskNatureza.Text = "3" Or mskNatureza.Text = "4" Or mskNatureza.Text = "8") Then
                supSMsgBox("Natureza do declarante deverá ser 0, 1, 2, 3, 4 ou 8.", 48)
                supVoltaCampo(mskNatureza)
                Exit Sub
            End If

            ' Only natures 1, 2 and 8 allow the checkbox. For those, it is enabled and receives
            ' focus. For 0, 3 and 4 it is unchecked and disabled, so a stale tick cannot be saved.
            If Not (mskNatureza.Text = "1" Or mskNatureza.Text = "2" Or mskNatureza.Text = "8") Then
                chkFundacaoPublicaDireitoPrivado.Value = 0
                chkFundacaoPublicaDireitoPrivado.Enabled = False
            Else
                chkFundacaoPublicaDireitoPrivado.Enabled = True
                supVoltaCampo(chkFundacaoPublicaDireitoPrivado)
            End If
        Catch
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Runs after the tab has changed and moves focus to the first control that can be used on the
    ''' new page.
    ''' </summary>
    Public Sub picTabs_Click(ByRef PreviousTab As Short)
        Try
            Select Case picTabs.Tab
                Case 0
                    supVoltaCampo(mskNatureza)

                Case 1
                    If tgrEmpresas.Enabled Then
                        ' When the upper bound of the first dimension of locTabelaEmpresa is 0,
                        ' the grid has no data row yet, so one is added. This gives the cursor a
                        ' row to land on in the next step.
                        If VB6ArrayMethods.UBound6(locTabelaEmpresa, 1) = 0 Then Call IncluiNovaLinha()
                        supTGPosicionaUltimaLinha(tgrEmpresas)
                        supVoltaCampo(tgrEmpresas)
                    End If

                Case 2
                    ' On the third page the type-value combo gets focus if it is enabled;
                    ' otherwise the column number box does, and if neither is enabled focus stays
                    ' where it is.
                    If cboTipoValor.Enabled Then
                        supVoltaCampo(cboTipoValor)
                    ElseIf txtnrColuna.Enabled Then
                        supVoltaCampo(txtnrColuna)
                    End If
            End Select

        Catch
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Setting Cancel blocks the switch, so the user stays on the current page until ValidaTab
    ''' accepts its fields.
    ''' </summary>
    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            If Not ValidaTab(Me.Form, picTabs) Then Cancel = True

        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns one more than the largest cdCampo in CampoBaseDadosDirf, to be used as the next
    ''' field code. If the table is empty or the query fails, the function returns 0.
    ''' </summary>
    Private Function ProximoCampoBaseDados() As Short

        Dim IntLocal As Short

        ' No recordset variable is passed, so the result is read from the shared glbSnapShot. It
        ' must be closed here before any other code reuses it.
        If Not supCreateRecordset("SELECT * FROM CampoBaseDadosDirf ORDER BY cdCampo", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsSnapShot, glbPlataforma) Then
            'ERRO
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If

        If Not glbSnapShot.EOF Then
            With glbSnapShot
                .MoveFirst()
                ' The rows are sorted by cdCampo in ascending order, so the last row holds the
                ' largest code. For example, if the largest code is 290, the function returns 291.
                .MoveLast(0)

                IntLocal = glbSnapShot("cdCampo").Value + 1

            End With
        End If

        glbSnapShot.Close()

        ProximoCampoBaseDados = IntLocal

    End Function



    ''' <summary>
    ''' Reads nrVersao from the first row of VersaoBanco. A null value gives -1, and a failed query
    ''' gives the default 0.
    ''' </summary>
    Private Function RetornaVersao() As Integer
        ' Because of Resume Next, an error while reading the field or closing the recordset does
        ' not stop the function or reach supTrataErro.
        On Error Resume Next

        Dim rdcLocal As DAORecordset
        Dim strSQL As String

        strSQL = "SELECT * FROM VersaoBanco"
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsSnapShot, glbPlataforma, rdcLocal) Then
            'ERRO
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function
        End If



        If IsNull(rdcLocal.Fields("nrVersao").Value) Then
            RetornaVersao = -1
        Else
            RetornaVersao = rdcLocal.Fields("nrVersao").Value
        End If

        rdcLocal.Close()

    End Function

    ''' <summary>
    ''' Inserts the six DIRF columns for 2002: columns 1 to 3 for type value 1 and columns 1 to 3
    ''' for type value 2, each bound to its own cdCampo. The result of each call is ignored, so a
    ''' failed insert does not stop the ones after it.
    ''' </summary>
    Private Sub subInsertDirfColuna2002()

        supCreateRecordset("INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) " & _
                           " VALUES(2002,1,1,'Rendimentos',285)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) " & _
                           " VALUES(2002,1,2,'Deduções',286)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) " & _
                           " VALUES(2002,1,3,'Imposto Retido',287)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) " & _
                           " VALUES(2002,2,1,'Rendimentos 13º Salário',288)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) " & _
                           " VALUES(2002,2,2,'Deduções 13º Salário',289)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfColuna( dtAnoBase, cdTipoValor, nrColuna, dsColuna, cdCampo) " & _
                           " VALUES(2002,2,3,'Imposto Retido 13º Salário',290)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Links each 2002 column inserted above to a topic and subtopic from DirfTopico. Each
    ''' (cdTipoValor, nrColuna) pair here must match a DirfColuna row, and each (cdTopico,
    ''' cdSubTopico) pair must match a DirfTopico row.
    ''' </summary>
    Private Sub subInsertDirfColunaTopico2002()

        ' Type 1 column 1 goes to topic 3 subtopic 1 (total income). Its column 2 goes to 3/6
        ' (deductions) and its column 3 to 3/5 (tax withheld).
        supCreateRecordset("INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) " & _
                           " VALUES(2002,1,1,3,1)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) " & _
                           " VALUES(2002,1,2,3,6)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) " & _
                           " VALUES(2002,1,3,3,5)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        ' The type 2 columns go to subtopics 3, 4 and 5 of topic 5, which are the 13th-salary
        ' gross income, deductions and tax withheld rows.
        supCreateRecordset("INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) " & _
                           " VALUES(2002,2,1,5,3)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) " & _
                           " VALUES(2002,2,2,5,4)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfColunaTopico( dtAnoBase , cdTipoValor , nrColuna , cdTopico , cdSubTopico ) " & _
                           " VALUES(2002,2,3,5,5)", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

    End Sub

    ''' <summary>
    ''' Inserts the 2002 topic tree. Each topic has a subtopic 0 header row with blank print and
    ''' IRRF flags, followed by numbered subtopics that carry 'S' or 'N' in both flags.
    ''' </summary>
    Private Sub subInsertDirfTopico2002()

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,3,0,'Rendimentos Tributáveis, Deduções e Imposto Retido na Fonte'," & _
                           "'Rendimentos Tribut.',' ',' ')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,3,1,'Total dos Rendimentos (Inclusive Férias)','Total Rendimentos','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,3,2,'Contribuição Previdencia Oficial','Previdência Oficial','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,3,3,'Contribuição a Previdência Privada e ao Fundo de Aposentadoria Programa Individual - FAPI'," & _
                           "'Contrib.Prev.Priv.','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,3,4,'Pensão Alimentícia (Informar o Beneficiário no campo 06)','Pensão Alimentícia','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        ' This subtopic is the only one here with 'S' in both the print flag and the IRRF flag.
        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,3,5,'Imposto Retido na Fonte','IRRF','S','S')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        '--------------------------------------------------------------------------------
        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,4,0,'Rendimentos Isentos e Não Tributáveis'," & _
                           "'Rendidentos Isentos',' ',' ')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,4,1,'Parcela Isenta dos Proventos de Aposentadoria, Reserva, Reforma e Pensão (65 Anos ou mais)'," & _
                           "'Parcela Isenta Prov.','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,4,2,'Diárias e Ajuda de Custo'," & _
                           "'Diárias e Ajuda Cust','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,4,3,'Pensão, Proventos de Aposentadoria ou Reforma por Molestia Grave e Aposentadoria ou Reforma por Acidente em Serviço'," & _
                           "'Pensão,Prov.Aposent.','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,4,4,'Lucro e Dividendo Apurado Apartir de 1996 Pago por PJ(Lucro Real, Presumido ou arbitrado)'," & _
                           "'Lucro e Dividendo ','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,4,5,'Valores Pagos ao Titular ou Sócio da Microempresa ou Empresa Pequeno Porte,Exceto Pro-Labore,Aluguéis,Serviços Prestados'," & _
                           "'Valores Pagos ao Tit','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,4,6,'Indenizações'," & _
                           "'Indenizações','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,4,7,'Outros(Especificar)'," & _
                           "'Outros','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        '--------------------------------------------------------------------------------
        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,5,0,'Rendimentos Sujeitos a Tributação Exclusiva (Rendimento Liquido)'," & _
                           "'Rend.Trib.Exclusiva',' ',' ')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,5,1,'Décimo Terceiro Salário','13º Salário','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,5,2,'Outros','Outros','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        '--------------------------------------------------------------------------------
        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,5,3,'Rendimento Bruto 13º Salário','Rendimento Bruto','N','S')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,5,4,'Deduções 13º Salário','Deduções 13º Salário','N','S')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,5,5,'Imposto Retido 13º Salário','Imposto Retido 13º ','N','S')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        '--------------------------------------------------------------------------------
        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,6,0,'Informações Complementares','Informações Compl.',' ',' ')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,6,1,'Despesas Médicas-Odonto-Hospitalares','Despesas Médicas','S','N')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)
        ' This row belongs to topic 3 even though it is inserted last. It is the subtopic that
        ' type 1 column 2 points to, so it must exist for that link to resolve.
        supCreateRecordset("INSERT INTO DirfTopico(dtAnoBase,cdTopico,cdSubTopico,dsTopico,naTopico,inImpressao,inIRRF) " & _
                           " VALUES(2002,3,6,'Deduções','Deduções','N','S')", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tbsExecuteSql, glbPlataforma)

    End Sub


    ''' <summary>
    ''' Fills the verb-topic table for 2002 by running its two part routines in turn.
    ''' </summary>
    Private Sub subInsertDirfVerbaTopico2002()
        'OBS(17/08/2009) - Clientes reclamavam que ficava muito lento o Modulo de DIRF.
        'Portanto optei por separa-los em Rotinas Menores

        subInsertDirfVerbaTopico20021()
        subInsertDirfVerbaTopico20022()
    End Sub



End Class
