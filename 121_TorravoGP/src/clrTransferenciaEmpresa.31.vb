' Handlers for the two grids that map records between the current company and a destination
' company, driven by the table chosen in cboTabelas. For most combo indexes TrgCorr is used:
' ButtonClick opens a lookup over either company's database, Fetch fills cells from per-table
' arrays of glfXxxCorr records, and CellValidate hands edits to a per-table Valida_ routine. For
' indexes 0 and 11, trgCorr1 is used instead. The handlers share form-level state through globals:
' the glb lookup settings, glbItemSelect, glfCdEmpresa and the two ODBC connections. Every handler
' catches its own exceptions and passes Err to supTrataErro, so no exception leaves these subs.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System.Data.SqlClient
Imports System.Math
Imports System.Data.Odbc
Partial Public Class clrTransferenciaEmpresa
	Inherits SUControlador
	
	

    ''' <summary>
    ''' Sets up and runs the lookup dialog for the current TrgCorr cell, then writes the chosen item
    ''' back into the grid. It first fills the glb settings from the selected table: table name, the
    ''' code and description fields joined by "@", the column headers, the field to return, and the
    ''' SQL. The grid column then picks the database: column 1 queries the current company and
    ''' column 3 queries the destination company. Any other column sets the table globals but opens
    ''' no lookup.
    ''' </summary>
    Public Sub trgCorr_ButtonClick()

        Try

            ' A destination company is required before any lookup, because column 3 uses its
            ' connection and its code in the title. With glfCdEmpresa = 0 the user is warned and
            ' nothing else runs, not even the connection reset below.
            If glfCdEmpresa = 0 Then
                Call supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation)
                Exit Sub
            End If

            ' Only indexes 1, 3, 4, 5, 6, 7, 10, 12, 13, 14 and 15 have a case here. For any other
            ' index no lookup opens, but the reset and selection handling after the Select still
            ' run.
            Select Case cboTabelas.ListIndex

                ' glbCampo lists the code field and the description field separated by "@".
                ' glbRetorno names the field whose value supConsultaTabela is expected to hand
                ' back.
                Case 1 'Escala
                    glbNomeTabela = "Escala"
                    glbCampo = "[cdEscala]@[dsEscala]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdEscala"
                    glbSQL = "SELECT * FROM Escala ORDER BY dsEscala"

                    ' Column 1 holds the value from the current company and column 3 the value
                    ' from the destination company. Each column looks up its value in its own
                    ' database.
                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Escala"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        ' The title includes the destination company code; with glfCdEmpresa = 12
                        ' it reads "Consulta Escala (Empresa: 12)". glbConnect is pointed at the
                        ' destination connection only for this call.
                        Case 3
                            glbTituloConsulta = "Consulta Escala (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select

                ' Same pattern for FaixaTempo. The returned field cdFaixa is the code that the
                ' chosen row puts into the grid.
                Case 3 'Faixa Tempo
                    glbNomeTabela = "FaixaTempo"
                    glbCampo = "[cdFaixa]@[dsFaixa]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdFaixa"
                    glbSQL = "SELECT * FROM FaixaTempo ORDER BY dsFaixa"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Faixa Tempo"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Faixa Tempo (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)

                    End Select

                Case 4 'Ausencia
                    glbNomeTabela = "Ausencia"
                    glbCampo = "[cdAusencia]@[dsAusencia]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdAusencia"
                    glbSQL = "SELECT * FROM Ausencia ORDER BY dsAusencia"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Ausência"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Ausência (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select

                ' Filial is sorted by name, not description. For example, at index 5 in column 3
                ' the query "Select * from Filial order by NmFilial" runs on
                ' glfDataBaseEmpresaDestinoODBC.
                Case 5 'Filial
                    glbNomeTabela = "Filial"
                    glbCampo = "[cdFilial]@[NmFilial]"
                    glbNomeColunas = "[Código] [Nome]"
                    glbRetorno = "cdFilial"
                    glbSQL = "Select * from Filial order by NmFilial"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Filial"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Filial (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select

                Case 6 'Fundo Previdencia
                    glbNomeTabela = "TipoFundoPrevidencia"
                    glbCampo = "[cdFundoPrevidencia]@[dsFundoPrevidencia]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdFundoPrevidencia"
                    glbSQL = "SELECT * FROM TipoFundoPrevidencia ORDER BY dsFundoPrevidencia"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Fundo Previdência"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Fundo Previdência (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select

                ' The SQL reads the Horario table, while glbNomeTabela holds the accented display
                ' form.
                Case 7 'Horario
                    glbNomeTabela = "Horário"
                    glbCampo = "[cdHorario]@[dsHorario]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdHorario"
                    glbSQL = "SELECT * FROM Horario ORDER BY dsHorario"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Horário"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Horário (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select


                Case 10 'Local
                    glbNomeTabela = "Local"
                    glbCampo = "[cdLocal]@[dslocal]"
                    glbNomeColunas = "[Código] [Nome]"
                    glbRetorno = "cdLocal"
                    glbSQL = "Select * from Local order by dslocal"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Local"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Local (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select

                ' The Sindicato case has no trailing label but follows the same column 1 and
                ' column 3 rules as the others.
                Case 12
                    glbNomeTabela = "Sindicato"
                    glbCampo = "[CdSindicato]@[DsSindicato]"
                    glbNomeColunas = "[Código] [Nome]"
                    glbRetorno = "CdSindicato"
                    glbSQL = "Select * from Sindicato order by DsSindicato"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Sindicato"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Sindicato (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select

                Case 13 'Tipo de Ferias
                    glbNomeTabela = "InstalacaoFerias"
                    glbCampo = "[cdTipoFerias]@[dsTipoFerias]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdTipoFerias"
                    glbSQL = "Select * from InstalacaoFerias order by dsTipoFerias"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Tipo de Férias"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Tipo de Férias (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select

                Case 14 ' Vinculo Empr
                    glbNomeTabela = "VinculoEmpregaticio"
                    glbCampo = "[CdVinculoEmpregaticio]@[DsVinculoEmpregaticio]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "CdVinculoEmpregaticio"
                    glbSQL = "Select * from VinculoEmpregaticio order by DsVinculoEmpregaticio"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Vínculo Empregaticio"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Vínculo Empregatício (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select

                Case 15 'Verba
                    glbNomeTabela = "Verba"
                    glbCampo = "[cdVerba]@[dsVerba]"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdVerba"
                    glbSQL = "SELECT * FROM Verba ORDER BY dsVerba"

                    Select Case TrgCorr.ColumnIndex
                        Case 1
                            glbTituloConsulta = "Verba"
                            glbNomeDatabase = ""
                            glbConnect = glbDatabaseEmpresaODBC.Connect

                            Call supConsultaTabela("", Nothing)

                        Case 3
                            glbTituloConsulta = "Consulta Verba (Empresa: " & glfCdEmpresa & ")"
                            glbNomeDatabase = ""
                            glbConnect = glfDataBaseEmpresaDestinoODBC.Connect

                            Call supConsultaTabela("", Nothing)
                    End Select

            End Select

            ' glbConnect is always put back on the current company after the lookup. Other code
            ' that reads this shared global then does not keep querying the destination database
            ' after a column 3 lookup.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            ' glbItemSelect is non-empty only when the lookup returned a choice. The choice is
            ' written into the active cell, a TAB moves focus to the next cell, and the global is
            ' cleared to Null6 so a later click does not reuse the same selection.
            If glbItemSelect <> "" Then
                Call supTGItemSelect(TrgCorr)
                Call SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            ' Any error here, including a failed lookup query, is handed to supTrataErro. The
            ' connection reset above is skipped in that case.
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Moving into column 8 sends focus back to column 7, so users cannot land on column 8 by
    ''' changing columns.
    ''' </summary>
    Public Sub trgCorr_ColumnChange()
        Try

            If TrgCorr.ColumnIndex = 8 Then
                TrgCorr.ColumnIndex = 7
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies cell text on demand from the record array that matches the selected table. The grid
    ''' asks for each (Row, Col), and Value is the trimmed campo1 to campo4 of that row's record.
    ''' For example, at index 4 with Row 2 and Col 3, Value becomes Trim(glfFaltaCorr(2).campo3).
    ''' </summary>
    Public Sub trgCorr_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles TrgCorr.Fetch
        Try

            ' Only columns 1 to 4 are supplied, which matches the four campo fields. For other
            ' columns, or for table indexes not listed, Value is left as the grid passed it.
            Select Case cboTabelas.ListIndex

                Case 1 'Escala
                    ' Row indexes the array directly, so the array must hold at least Row + 1
                    ' elements. A row beyond it throws and ends up in supTrataErro.
                    Select Case Col
                        Case 1
                            Value = Trim(glfEscalaCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfEscalaCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfEscalaCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfEscalaCorr(Row).campo4)
                    End Select
                Case 3 'Tempos
                    Select Case Col
                        Case 1
                            Value = Trim(glfTempoCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfTempoCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfTempoCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfTempoCorr(Row).campo4)
                    End Select

                Case 4 'Faltas
                    Select Case Col
                        Case 1
                            Value = Trim(glfFaltaCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfFaltaCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfFaltaCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfFaltaCorr(Row).campo4)
                    End Select

                Case 5 'Filial
                    Select Case Col
                        Case 1
                            Value = Trim(glfFilialCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfFilialCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfFilialCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfFilialCorr(Row).campo4)
                    End Select

                Case 6 'Fundos
                    Select Case Col
                        Case 1
                            Value = Trim(glfFundoCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfFundoCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfFundoCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfFundoCorr(Row).campo4)
                    End Select
                Case 7 'Horarios
                    Select Case Col
                        Case 1
                            Value = Trim(glfHorarioCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfHorarioCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfHorarioCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfHorarioCorr(Row).campo4)
                    End Select

                Case 10 'Locais
                    Select Case Col
                        Case 1
                            Value = Trim(glfLocalCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfLocalCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfLocalCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfLocalCorr(Row).campo4)
                    End Select

                Case 12 'Sindicato
                    Select Case Col
                        Case 1
                            Value = Trim(glfSindicatoCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfSindicatoCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfSindicatoCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfSindicatoCorr(Row).campo4)
                    End Select

                Case 13 'Tipo de Ferias
                    Select Case Col
                        Case 1
                            Value = Trim(glfTipoFeriasCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfTipoFeriasCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfTipoFeriasCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfTipoFeriasCorr(Row).campo4)
                    End Select

                Case 14 ' Vinculo Empr
                    Select Case Col
                        Case 1
                            Value = Trim(glfVinculoEmprCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfVinculoEmprCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfVinculoEmprCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfVinculoEmprCorr(Row).campo4)
                    End Select

                Case 15 'Verba
                    Select Case Col
                        Case 1
                            Value = Trim(glfVerbaCorr(Row).campo1)
                        Case 2
                            Value = Trim(glfVerbaCorr(Row).campo2)
                        Case 3
                            Value = Trim(glfVerbaCorr(Row).campo3)
                        Case 4
                            Value = Trim(glfVerbaCorr(Row).campo4)
                    End Select
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' supTGGotFocus prepares TrgCorr when it gets focus.
    ''' </summary>
    Public Sub trgCorr_Enter()
        Try

            Call supTGGotFocus(TrgCorr)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The Row argument is not used. IncluiNovaLinhaCorr decides on its own how to add the new
    ''' record.
    ''' </summary>
    Public Sub trgCorr_RowInsert(ByVal Row As Integer)

        Try

            Call IncluiNovaLinhaCorr()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Row is ignored here as well, so ExcluiLinhaCorr works out which record to remove.
    ''' </summary>
    Public Sub trgCorr_RowDelete(ByVal Row As Integer)
        Try

            Call ExcluiLinhaCorr()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When TrgCorr loses focus, the current cell is checked. The result of supValidaCampo is
    ''' discarded here; only the check itself runs.
    ''' </summary>
    Public Sub trgCorr_Leave()

        Try

            Call supValidaCampo(TrgCorr)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Checks an edited TrgCorr cell before it is committed. Row, Col, Value and Cancel are passed
    ''' by reference to the per-table Valida_ routine, so that routine can change the text or set
    ''' Cancel to reject the edit.
    ''' </summary>
    Public Sub trgCorr_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles TrgCorr.CellValidate


        Try

            ' Without a destination company the user is warned and the sub returns without
            ' touching Cancel. Whether the edit stands then depends only on what the grid passed
            ' in.
            If glfCdEmpresa = 0 Then
                Call supSMsgBox("Falta informar a Empresa de Destino!", vbExclamation)
                Exit Sub
            End If

            ' If the generic field check fails, the table-specific validation is skipped. Cancel
            ' is not set here either.
            If supValidaCampo(TrgCorr) = False Then
                Exit Sub
            End If

            ' The cases use the same table indexes as ButtonClick and Fetch. Each index maps to
            ' exactly one Valida_ routine, so a new table needs a case in all three places.
            Select Case cboTabelas.ListIndex

                Case 1 ' Escala
                    Call Valida_Escala(Row, Col, Value, Cancel)

                Case 3 'Tempos
                    Call Valida_Tempos(Row, Col, Value, Cancel)

                Case 4 'Faltas
                    Call Valida_Faltas(Row, Col, Value, Cancel)

                Case 5 'Filial
                    Call Valida_Filiais(Row, Col, Value, Cancel)

                Case 6 'Fundos
                    Call Valida_Fundos(Row, Col, Value, Cancel)

                Case 7 'Horarios
                    Call Valida_Horarios(Row, Col, Value, Cancel)

                Case 10 'Locais
                    Call Valida_Locais(Row, Col, Value, Cancel)

                Case 12 'Sindicato
                    Call Valida_Sindicato(Row, Col, Value, Cancel)

                Case 13 'Tipos de Férias
                    Call Valida_TipoFerias(Row, Col, Value, Cancel)

                Case 14 'Vínculos Empregatícios
                    Call Valida_VinculoEmpregaticio(Row, Col, Value, Cancel)

                Case 15 'Verbas
                    Call Valida_Verbas(Row, Col, Value, Cancel)

            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Passes cell edits in trgCorr1 to the shared supTGCellChange handling.
    ''' </summary>
    Public Sub trgCorr1_CellChange()
        Try

            Call supTGCellChange(trgCorr1)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only tables 0 and 11 are handled on trgCorr1. For these, the other columns of a row can only
    ''' be entered once that row's campo1 has a value.
    ''' </summary>
    Public Sub trgCorr1_Click()
        Try

            Select Case cboTabelas.ListIndex
                Case 0 'bairro
                    Select Case trgCorr1.ColumnIndex
                        ' Clicking columns 2 to 10 on a row whose campo1 is empty moves focus back
                        ' to column 1. For example, clicking column 4 of a new, blank row lands on
                        ' column 1 instead.
                        Case 2 To 10
                            If glfBairroCorr(trgCorr1.RowIndex).campo1 = "" Then
                                trgCorr1.ColumnIndex = 1
                            End If
                    End Select
                ' Logradouro uses the same rule with glfLogradCorr. RowIndex must be within that
                ' array, or the error goes to supTrataErro.
                Case 11 'Logradouro
                    Select Case trgCorr1.ColumnIndex
                        Case 2 To 10
                            If glfLogradCorr(trgCorr1.RowIndex).campo1 = "" Then
                                trgCorr1.ColumnIndex = 1
                            End If
                    End Select
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
