' Implements the grid events for a previous-service-time history screen, where each grid row is an
' entry in LocHistoricoTempoServico and each column maps to one of its Campo fields. ButtonClick
' opens lookups by column and writes the choice back into the row; for the employee column it also
' fills the dates, branch, job title and company data through extra queries. Fetch supplies cell
' text on demand, and KeyDown, RowInsert, RowDelete and Leave pass editing through the shared
' supTG helpers. Lookups communicate only through glb globals, which are set before each call and
' cleared after it.
Imports GP.DAO
Imports GP.Dominio
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSUGRID
Imports SUControls
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VBRUN

Partial Public Class clrTempoAnterior
    Inherits SUControlador

#Region "Locais"

#End Region

#Region "Controles"

#End Region

#Region "Eventos da Tela"

    ''' <summary>
    ''' Runs the lookup for the current grid column. KeyDown also calls it when supTGKeyDown returns
    ''' supTGButtonClick.
    ''' </summary>
    Public Sub trgTempoServico_ButtonClick()
        Dim LocMatricula As String = ""
        Dim LocContrato As String = ""

        ' The hourglass is reset at the trgTempoServico_ButtonClickSai label, which is reached
        ' both after a normal finish and on a failed query.
        Screen6.MousePointer = MousePointerConstants.vbHourglass

        Try
            ' When the grid is disabled, no lookup opens and the method only resets the cursor.
            If trgTempoServico.Enabled Then

                Select Case trgTempoServico.ColumnIndex
                    Case 5
                        glbTituloConsulta = "Funcionário"
                        glbNomeTabela = "Funcionario"
                        ' supConsultaTabela reads all of its parameters from these globals: title,
                        ' table, displayed fields, column captions, returned fields and SQL. Every
                        ' one must be set before the call.
                        glbCampo = "@[CdMatricula] " & "[sqContrato] " & "[dtAdmissao]"
                        glbNomeColunas = "[Matrícula] " & "[Contrato] " & "[Admissão]"
                        glbRetorno = "cdMatricula sqContrato"
                        glbSQL = "SELECT cdMatricula, sqContrato, dtAdmissao"
                        glbSQL = glbSQL & "  FROM funcionario"
                        ' The query is limited to the contracts of the person in glbCdPessoa, so
                        ' the list shows only that person's matrículas.
                        glbSQL = glbSQL & " WHERE funcionario.cdPessoa =" & glbCdPessoa
                        glbSQL = glbSQL & " order by cdMatricula"

                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                        ' glbConnect points the lookup at the company ODBC database, and
                        ' glbNomeDatabase is cleared for that reason. After the call, an empty
                        ' glbItemSelect means nothing was chosen.
                        supConsultaTabela("", Nothing)
                        If glbItemSelect <> "" Then
                            ' glbRetorno asks for two fields. The matrícula comes from
                            ' supRetiraRetorno, and the contract is whatever glbItemSelect still
                            ' holds after that call.
                            LocMatricula = supRetiraRetorno()
                            LocContrato = glbItemSelect
                            LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo4 = LocMatricula
                            trgTempoServico.Text = LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo4
                            LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo5 = LocContrato

                            ' Each BuscaInformacaoFuncionario call fetches one column for the same
                            ' matrícula and contract pair. The results fill the link, harmful
                            ' agent, admission and termination fields of the current row.
                            LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo6 = BuscaInformacaoFuncionario(LocMatricula, LocContrato, "CdVinculoEmpregaticio")
                            LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo7 = BuscaInformacaoFuncionario(LocMatricula, LocContrato, "CdAgenteNocivo")
                            LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo1 = BuscaInformacaoFuncionario(LocMatricula, LocContrato, "DtAdmissao")
                            LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo2 = BuscaInformacaoFuncionario(LocMatricula, LocContrato, "DtRescisao")
                            ' With no termination date, the cursor moves to column 2, the
                            ' admission column in Fetch, so the user can keep editing the open
                            ' period.
                            If LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo2 = "" Then
                                trgTempoServico.ColumnIndex = 2
                            End If
                            glbSQL = "Select NmFilial from Filial where cdFilial = " & BuscaInformacaoFuncionario(LocMatricula, LocContrato, "CdFilial")
                            ' snpWork is reused for all three queries. If a query fails, control
                            ' jumps to the exit label, so the later fields are not filled and the
                            ' row is not refreshed.
                            If Not supCreateRecordset(glbSQL, enuOptionBoolean.Falso, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma,
                                           snpWork) Then GoTo trgTempoServico_ButtonClickSai
                            If snpWork.EOF = False Then
                                LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo8 = snpWork!NmFilial.Value
                            End If
                            glbSQL = "Select DsCargo from Cargo where cdCargo = " & BuscaInformacaoFuncionario(LocMatricula, LocContrato, "CdCargo")
                            If Not supCreateRecordset(glbSQL, enuOptionBoolean.Falso, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma,
                                           snpWork) Then GoTo trgTempoServico_ButtonClickSai
                            If snpWork.EOF = False Then
                                LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo9 = snpWork!DsCargo.Value
                            End If

                            ' The query has no filter, so only the first Empresa row returned is
                            ' used for the company fields.
                            glbSQL = "Select NrInscricao, TpEmpresa, TpInscricao from Empresa"
                            If Not supCreateRecordset(glbSQL, enuOptionBoolean.Falso, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma,
                                           snpWork) Then GoTo trgTempoServico_ButtonClickSai
                            If snpWork.EOF = False Then
                                ' An Empresa type of "P" gives code "3" and "Municipal". Any other
                                ' value, for example "J", gives "4" and "Privada".
                                If snpWork!TpEmpresa.Value = "P" Then
                                    LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo10 = "3"
                                    LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo11 = "Municipal"
                                Else
                                    LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo10 = "4"
                                    LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo11 = "Privada"
                                End If
                                ' Inscription types 1, 2 and 3 map to CNPJ, CPF and CEI. Any other
                                ' type leaves Campo17 as it was.
                                If snpWork!tpInscricao.Value = 1 Then
                                    LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo17 = "CNPJ"
                                End If
                                If snpWork!tpInscricao.Value = 2 Then
                                    LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo17 = "CPF"
                                End If
                                If snpWork!tpInscricao.Value = 3 Then
                                    LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo17 = "CEI"
                                End If
                                LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo18 = snpWork!nrInscricao.Value
                            End If
                            trgTempoServico.Refresh(trgTempoServico.RowIndex)
                            ' glbItemSelect is cleared so the next lookup does not mistake this
                            ' selection for a new one.
                            glbItemSelect = Null6
                        End If
                    ' Columns 6 and 8 do nothing when clicked. Their values are filled by the
                    ' column 5 lookup.
                    Case 6
                    Case 7
                        ' supTGItemSelect writes the chosen value into the current cell. The TAB
                        ' keystroke then moves the cursor to the next column.
                        ConsultaTabela("Vinculo Empregaticio", "")
                        If glbItemSelect <> "" Then
                            supTGItemSelect(trgTempoServico)
                            modRotinas.SendKeys("{TAB}", False)
                            glbItemSelect = Null6
                            trgTempoServico.Refresh(trgTempoServico.RowIndex)
                        End If

                    Case 8
                    Case 9
                        ConsultaTabela("AgenteNocivo", "")
                        If glbItemSelect <> "" Then
                            supTGItemSelect(trgTempoServico)
                            modRotinas.SendKeys("{TAB}", False)
                            glbItemSelect = Null6
                            trgTempoServico.Refresh(trgTempoServico.RowIndex)
                        End If
                    ' Unlike columns 7 and 9, this branch does not refresh the row. It sends TAB
                    ' twice and clears the selection between the two keystrokes.
                    Case 13
                        glbNomeDatabase = ""
                        glbConnect = glbDatabaseEmpresaODBC.Connect
                        glbTituloConsulta = "Consulta TipoEmpresa"
                        glbNomeTabela = "TipoEmpresa"
                        glbCampo = "[CdTipoEmpresa]" & "[DsTipoEmpresa]"
                        glbNomeColunas = "[Código]" & " [Descrição]"
                        glbRetorno = "CdTipoEmpresa"
                        glbSQL = "Select * from TipoEmpresa order by dsTipoEmpresa"
                        supConsultaTabela("", Nothing)
                        If glbItemSelect <> "" Then
                            supTGItemSelect(trgTempoServico)
                            modRotinas.SendKeys("{TAB}", False)
                            glbItemSelect = Null6
                            modRotinas.SendKeys("{TAB}", False)
                        End If
                End Select
            End If

' This label is the target of every GoTo above. It sits inside the Try so that the jump is
' allowed.
trgTempoServico_ButtonClickSai:
            Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception
            ' If an exception occurs, this handler runs instead of the label, so the cursor reset
            ' at the label is skipped.
            subTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' The grid calls this for each visible cell. The column number decides which Campo field of
    ''' LocHistoricoTempoServico(Row) is returned, and no data is read from the database here.
    ''' </summary>
    Public Sub trgTempoServico_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try
            Select Case col
                Case 1
                    ' Column 1 shows Campo29, the same type code that RowDelete checks before
                    ' allowing a deletion.
                    Value = LocHistoricoTempoServico(Row).Campo29
                Case 2
                    Value = LocHistoricoTempoServico(Row).Campo1
                Case 3
                    ' A stored "01/01/1900" is shown as an empty cell. For example, a row whose
                    ' Campo2 holds that text displays a blank end date.
                    Value = If(LocHistoricoTempoServico(Row).Campo2 = "01/01/1900", "", LocHistoricoTempoServico(Row).Campo2)
                Case 4
                    ' Val turns text into a number, so a non-numeric Campo3 such as "abc" displays
                    ' as 0.
                    Value = Val(LocHistoricoTempoServico(Row).Campo3)
                Case 5
                    ' Format6 applies a numeric mask. Columns 5 and 6 use a five-digit pattern,
                    ' and columns 7 and 8 use a three-digit pattern.
                    Value = Format6(LocHistoricoTempoServico(Row).Campo4, "#####", 0, 0)
                Case 6
                    Value = Format6(LocHistoricoTempoServico(Row).Campo5, "#####", 0, 0)
                Case 7
                    Value = Format6(LocHistoricoTempoServico(Row).Campo6, "###", 0, 0)
                Case 8
                    Value = Format6(LocHistoricoTempoServico(Row).Campo27, "###", 0, 0)
                Case 9
                    Value = LocHistoricoTempoServico(Row).Campo7
                Case 10
                    Value = LocHistoricoTempoServico(Row).Campo25
                Case 11
                    Value = LocHistoricoTempoServico(Row).Campo8
                Case 12
                    Value = LocHistoricoTempoServico(Row).Campo9
                Case 13
                    Value = LocHistoricoTempoServico(Row).Campo10
                Case 14
                    Value = LocHistoricoTempoServico(Row).Campo28
                Case 15
                    Value = LocHistoricoTempoServico(Row).Campo12
                Case 16
                    ' Column 16 always shows two spaces and has no field behind it.
                    Value = "  "
                Case 17
                    Value = LocHistoricoTempoServico(Row).Campo13
                Case 18
                    Value = LocHistoricoTempoServico(Row).Campo17
                Case 19
                    Value = LocHistoricoTempoServico(Row).Campo18
                Case 20
                    Value = LocHistoricoTempoServico(Row).Campo20
                Case 21
                    Value = LocHistoricoTempoServico(Row).Campo21
                Case 22
                    Value = LocHistoricoTempoServico(Row).Campo22
                Case 23
                    Value = LocHistoricoTempoServico(Row).Campo23
                Case 24
                    Value = LocHistoricoTempoServico(Row).Campo26
                Case 25
                    Value = LocHistoricoTempoServico(Row).Campo24
                Case 26
                    Value = LocHistoricoTempoServico(Row).Campo31
            End Select

        Catch ex As Exception
            subTrataErro(Err)
        End Try
    End Sub

    'Enter Tratado no supTGKeyDown
    Public Sub trgTempoServico_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

        ' supTGKeyDown interprets the key and returns the grid action. Only insert, delete and
        ' button-click are acted on here.
        Try
            Select Case supTGKeyDown(trgTempoServico, KeyCode, Shift)
                Case enuAcaoEditGrid.supTGIncluiLinha
                    subIncluiNovaLinha()
                Case enuAcaoEditGrid.supTGExcluiLinha
                    subExcluiLinha()
                Case enuAcaoEditGrid.supTGButtonClick
                    trgTempoServico_ButtonClick()
                ' Enter and Tab need no extra work in this handler.
                Case enuAcaoEditGrid.supTGEnter
                Case enuAcaoEditGrid.supTGTab
            End Select

        Catch ex As Exception
            subTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' The Row argument is ignored. subIncluiNovaLinha decides where the new entry goes.
    ''' </summary>
    Public Sub trgTempoServico_RowInsert(Row As Integer)

        Try
            subIncluiNovaLinha()

        Catch ex As Exception
            subTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Refuses deletion for protected periods and only deletes while the Grava button is enabled.
    ''' </summary>
    Public Sub trgTempoServico_RowDelete(Row As Integer)
        Dim LocTpTempoAnterior As Short
        Dim LocUsadoTempoServico As Boolean

        Try
            ' The row is read from trgTempoServico.RowIndex, not from the Row argument.
            LocTpTempoAnterior = LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo29
            LocUsadoTempoServico = LocHistoricoTempoServico(trgTempoServico.RowIndex).Campo30
            ' A type 2 period already counted in the service time (Campo30 True) is locked, and a
            ' warning with style 48 is shown.
            If LocTpTempoAnterior = 2 And LocUsadoTempoServico = True Then
                supSMsgBox("O período de Tempo Anterior não pode ser excluído, pois foi utilizado para a contagem de Tempo de Serviço.", 48)
                Exit Sub
            End If
            ' Type 1 periods are always locked, whatever the value of Campo30.
            If LocTpTempoAnterior = 1 Then
                supSMsgBox("Período não pode ser excluído, pois foi gerado pelo Registro e Cancelamento da Rescisão.", 48)
                Exit Sub
            End If
            ' When saving is disabled, the method returns without any message.
            If sbbButtonBar.Buttons.Item("Grava").Enabled = False Then
                Exit Sub
            End If

            subExcluiLinha()

        Catch ex As Exception
            subTrataErro(Err)
        End Try
    End Sub

    ''' <summary>
    ''' Runs when focus leaves the grid.
    ''' </summary>
    Public Sub trgTempoServico_Leave()

        Try
            ' A result of 1 from supTGLostFocus sends focus back through supVoltaCampo.
            ' supValidaCampo then runs in either case.
            If supTGLostFocus(trgTempoServico) = 1 Then
                supVoltaCampo(trgTempoServico)
            End If
            supValidaCampo(trgTempoServico)

        Catch ex As Exception
            subTrataErro(Err)
        End Try
    End Sub

#End Region

End Class
