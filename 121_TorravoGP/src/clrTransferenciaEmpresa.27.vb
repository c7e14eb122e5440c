' Handles the option buttons that choose the scope of a transfer of employees between companies
' (by branch, workplace, employee number or everyone), and looks up descriptions and keys in the
' company databases. Each Click handler shows only the grid for the chosen scope and may prefill
' the starting employee number from glfCdMatriculaInicial. Each Leave handler validates the option
' unless focus is still on the tab strip or a sibling option, and then seeds an empty grid with
' one row. Most lookups query the destination database through glfDatabaseEmpresaDestino and its
' ODBC pair, return "" when the query fails or finds no row, and close the recordset in a Finally
' block. Two helpers instead run DELETE statements against the current company database.
Imports SULibrary
Imports SUControls
Imports Microsoft.VisualBasic
Imports VBLibrary
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

#Region " PROPERTIES OF CONTROLS WITH 'SHARES' EVENT PROPERTY"

    ''' <summary>
    ''' Starting employee number box, shared by all scope handlers: it is prefilled and enabled by
    ''' the branch, workplace and general options, and disabled by the per-employee option.
    ''' </summary>
    Public WithEvents txtCdMatriculaIni As SUControls.ISUMask

#End Region

    ''' <summary>
    ''' Branch scope: only TrgFilial is enabled and visible, and both origin and destination frames
    ''' are shown so the grid can be edited.
    ''' </summary>
    Public Sub optFilial_Click()
        Try
            TrgMatricula.Enabled = False
            TrgMatricula.Visible = False
            trgLotacao.Enabled = False
            trgLotacao.Visible = False
            TrgFilial.Enabled = True
            TrgFilial.Visible = True
            FraOrigem.Visible = True
            FraDestino.Visible = True
            ' Refresh(0) redraws the grid from its backing data before it is re-enabled. The
            ' enable and visible lines that follow repeat those set just above.
            TrgFilial.Refresh(0)
            TrgFilial.Enabled = True
            TrgFilial.Visible = True

            ' Prefill only when the box is empty, so a value the user typed is kept. The stored
            ' number is trimmed and its last character dropped before Val. For example "12345"
            ' becomes "1234", shown as "1234". A one-character value such as "7" gives Mid$(…,1,0)
            ' = "", and Val("") shows "0".
            If txtCdMatriculaIni.Text = "" Then
                If Val(CStr(glfCdMatriculaInicial)) > 0 Then
                    txtCdMatriculaIni.Text = CStr(Val(Mid$(Trim(CStr(glfCdMatriculaInicial)), 1, VB6Methods.Len6(Trim(CStr(glfCdMatriculaInicial))) - 1)))
                End If
            End If
            txtCdMatriculaIni.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Leaving the option while focus moves to the tab strip or another scope option skips
    ''' validation, so switching between scopes or tabs does not raise a validation message for the
    ''' option being left.
    ''' </summary>
    Public Sub optFilial_Leave()
        Try
            If (Me.Form.ActiveControl6 Is picTabs) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is OptMatricula) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is optLotacao) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is OptGeral) Then
                Exit Sub
            End If
            ' A failed validation stops here, so the grid is not seeded or repositioned.
            If Not supValidaCampo(OptFilial) Then
                Return
            End If
            If OptFilial.Value Then
                ' An upper bound of 0 on glfFilial is treated as "no rows yet". One blank row is
                ' added so the user has a line to type into. Either way the grid cursor moves to
                ' its last row.
                If VB6ArrayMethods.UBound6(glfFilial, 1) = 0 Then
                    Call IncluiNovaLinhaFilial()
                End If
                Call supTGPosicionaUltimaLinha(TrgFilial)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' General scope: every grid and both frames are hidden, because no branch, workplace or
    ''' employee list applies. The starting employee number still gets the same prefill as the other
    ''' non-employee scopes.
    ''' </summary>
    Public Sub optGeral_click()
        Try


            TrgFilial.Enabled = False
            TrgFilial.Visible = False
            TrgMatricula.Enabled = False
            TrgMatricula.Visible = False
            trgLotacao.Enabled = False
            trgLotacao.Visible = False
            FraOrigem.Visible = False
            FraDestino.Visible = False
            If txtCdMatriculaIni.Text = "" Then
                If Val(CStr(glfCdMatriculaInicial)) > 0 Then
                    txtCdMatriculaIni.Text = CStr(Val(Mid$(Trim(CStr(glfCdMatriculaInicial)), 1, VB6Methods.Len6(Trim(CStr(glfCdMatriculaInicial))) - 1)))
                End If
            End If
            txtCdMatriculaIni.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same focus checks as the other Leave handlers. General scope has no grid to seed, so it only
    ''' validates, and the result is ignored.
    ''' </summary>
    Public Sub OptGeral_Leave()
        Try
            If (Me.Form.ActiveControl6 Is picTabs) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is OptMatricula) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is OptFilial) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is optLotacao) Then
                Exit Sub
            End If
            Call supValidaCampo(OptGeral)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Enables the termination-type and admission-type masks when this option is clicked. No other
    ''' handler shown here disables them again.
    ''' </summary>
    Public Sub OptLegal_Click()
        Try
            MskCdTipoDesligamento.Enabled = True
            MskCdTipoAdmissao.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Only a move to the tab strip skips validation here. This option does not belong to the scope
    ''' group, so moving to a scope option still validates it.
    ''' </summary>
    Public Sub optLegal_Leave()
        Try
            If (Me.Form.ActiveControl6 Is picTabs) Then
                Exit Sub
            End If

            Call supValidaCampo(OptLegal)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Workplace scope: mirrors the branch handler, but shows trgLotacao and hides the branch and
    ''' employee grids.
    ''' </summary>
    Public Sub OptLotacao_Click()
        Try
            TrgMatricula.Enabled = False
            TrgMatricula.Visible = False
            TrgFilial.Enabled = False
            TrgFilial.Visible = False
            FraOrigem.Visible = True
            FraDestino.Visible = True

            trgLotacao.Refresh(0)

            trgLotacao.Enabled = True
            trgLotacao.Visible = True
            If txtCdMatriculaIni.Text = "" Then
                If Val(CStr(glfCdMatriculaInicial)) > 0 Then
                    txtCdMatriculaIni.Text = CStr(Val(Mid$(Trim(CStr(glfCdMatriculaInicial)), 1, VB6Methods.Len6(Trim(CStr(glfCdMatriculaInicial))) - 1)))
                End If
            End If
            txtCdMatriculaIni.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same pattern as optFilial_Leave, using optLotacao, glfLotacao, IncluiNovaLinhaLotacao and
    ''' trgLotacao.
    ''' </summary>
    Public Sub OptLotacao_Leave()
        Try
            If (Me.Form.ActiveControl6 Is picTabs) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is OptMatricula) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is OptFilial) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is OptGeral) Then
                Exit Sub
            End If

            If Not supValidaCampo(optLotacao) Then
                Return
            End If
            If optLotacao.Value Then
                If VB6ArrayMethods.UBound6(glfLotacao, 1) = 0 Then
                    Call IncluiNovaLinhaLotacao()
                End If
                Call supTGPosicionaUltimaLinha(trgLotacao)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Per-employee scope: shows TrgMatricula and disables the starting employee number box, which
    ''' is left as is, unlike the other scopes that prefill and enable it.
    ''' </summary>
    Public Sub OptMatricula_Click()
        Try
            TrgFilial.Visible = False
            TrgFilial.Enabled = False
            trgLotacao.Enabled = False
            trgLotacao.Visible = False
            FraOrigem.Visible = True
            FraDestino.Visible = True

            TrgMatricula.Refresh(0)

            TrgMatricula.Enabled = True
            TrgMatricula.Visible = True
            txtCdMatriculaIni.Enabled = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Same focus checks and seeding as the other scope options, applied to glfMatricula and
    ''' TrgMatricula.
    ''' </summary>
    Public Sub OptMatricula_Leave()
        Try
            If (Me.Form.ActiveControl6 Is picTabs) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is OptGeral) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is OptFilial) Then
                Exit Sub
            End If
            If (Me.Form.ActiveControl6 Is optLotacao) Then
                Exit Sub
            End If

            If Not supValidaCampo(OptMatricula) Then
                Return
            End If
            If OptMatricula.Value Then
                If VB6ArrayMethods.UBound6(glfMatricula, 1) = 0 Then
                    Call IncluiNovaLinhaMatricula()
                End If
                Call supTGPosicionaUltimaLinha(TrgMatricula)
            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Validates the simulate option unless focus moved to the tab strip. Its result is not used.
    ''' </summary>
    Public Sub optSimular_Leave()
        Try
            If (Me.Form.ActiveControl6 Is picTabs) Then Exit Sub

            Call supValidaCampo(OptSimular)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Grid cell validator for country codes. The table chosen in cboTabelas decides the target
    ''' array: index 0 writes glfBairroCorr and index 11 writes glfLogradCorr. In each, columns 1
    ''' and 6 hold country codes. Other indexes or columns, and empty values, pass without change.
    ''' </summary>
    Private Sub Valida_Pais(ByVal Row As Integer, ByVal Col As Short, ByVal Value As String, ByRef Cancel As Boolean)
        Try
            Select Case cboTabelas.ListIndex
                Case 0
                    Select Case Col
                        Case 1
                            If Not (Value = "") Then
                                ' ProcuraPais returns "" for an unknown code. In that case Cancel
                                ' is set so the grid rejects the edit, and the array row is not
                                ' updated. glfNome keeps the looked-up name as a side effect for
                                ' other code.
                                glfNome = ProcuraPais(Value)
                                If glfNome = "" Then
                                    supSMsgBox("País não Cadastrado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                                ' The accepted code is stored in the row's field, and trgCorr1 is
                                ' redrawn to show it.
                                glfBairroCorr(Row).Campo1 = Value
                                trgCorr1.Refresh(0)
                            End If
                        Case 6
                            If Not (Value = "") Then
                                glfNome = ProcuraPais(Value)
                                If glfNome = "" Then
                                    supSMsgBox("País não Cadastrado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                                glfBairroCorr(Row).Campo6 = Value
                                trgCorr1.Refresh(0)
                            End If
                    End Select

                ' Same checks as table 0, but the value is written into glfLogradCorr.
                Case 11
                    Select Case Col
                        Case 1
                            If Not (Value = "") Then
                                glfNome = ProcuraPais(Value)
                                If glfNome = "" Then
                                    supSMsgBox("País não Cadastrado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                                glfLogradCorr(Row).Campo1 = Value
                                trgCorr1.Refresh(0)
                            End If

                        Case 6
                            If Not (Value = "") Then
                                glfNome = ProcuraPais(Value)
                                If glfNome = "" Then
                                    supSMsgBox("País não Cadastrado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                                glfLogradCorr(Row).Campo6 = Value
                                trgCorr1.Refresh(0)
                            End If
                    End Select

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns the tpCategoria of a pay item in the destination database. A failed query returns
    ''' "". When no row matches, the return value is never assigned, so the caller receives Nothing
    ''' rather than "".
    ''' </summary>
    Private Function Pesquisa_Categoria_VerbaCorr(ByVal PVerba As Short) As String
        Dim rr As VBLibrary.DAORecordset

        ' Val(CStr(...)) turns the Short into a plain number, which is concatenated into the WHERE
        ' clause.
        If Not supCreateRecordset("SELECT tpCategoria FROM Verba WHERE cdVerba = " & (Val(CStr(PVerba))), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            Pesquisa_Categoria_VerbaCorr = ""
            Exit Function
        End If
        Try
            If Not rr.EOF Then
                Pesquisa_Categoria_VerbaCorr = rr("TpCategoria").Value
            End If
        Finally
            ' Finally closes the recordset on every path after it opens, including when reading
            ' the field throws.
            rr.Close()
        End Try
    End Function
    ''' <summary>
    ''' Description of a hazardous agent in the destination database, or "" if the query fails or
    ''' the code is absent.
    ''' </summary>
    Private Function ProcuraAgenteNocivoDestino(ByVal PAgenteNocivo As Short) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset("SELECT dsAgenteNocivo FROM AgenteNocivo WHERE cdAgenteNocivo = " & (Val(CStr(PAgenteNocivo))), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraAgenteNocivoDestino = ""
            Exit Function
        End If
        Try
            If Not rr.EOF Then
                ProcuraAgenteNocivoDestino = rr("dsAgenteNocivo").Value
                ' Exit Function inside Try still runs the Finally block, so the recordset is
                ' closed before the value is returned.
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraAgenteNocivoDestino = ""
    End Function
    ''' <summary>
    ''' Neighbourhood name in the destination database. The key has four parts (country, state,
    ''' municipality, neighbourhood), and all four must match.
    ''' </summary>
    Private Function ProcuraBairroDestino(ByVal PPais As Short, ByVal PUF As Short, ByVal PMunicipio As Double, ByVal PBairro As Short) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset(String.Format("SELECT NmBairro" & vbCrLf & "            FROM Bairro" & vbCrLf & "            WHERE cdPais = {0}" & vbCrLf & "            " & vbTab & "AND cdUF = {1}" & vbCrLf & "            " & vbTab & "AND cdMunicipio = {2}" & vbCrLf & "            " & vbTab & "AND cdBairro = {3}", PPais, PUF, PMunicipio, PBairro), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraBairroDestino = ""
            Exit Function
        End If

        Try
            If Not rr.EOF Then
                ProcuraBairroDestino = rr("NmBairro").Value
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraBairroDestino = ""
    End Function
    ''' <summary>
    ''' External entity name in the destination database. The Double code is concatenated directly
    ''' into the SQL text.
    ''' </summary>
    Private Function ProcuraEntidadeDestino(ByVal PEntidade As Double) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset("SELECT NmEntidade FROM EntidadeExterna WHERE cdEntidade = " & (PEntidade), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraEntidadeDestino = ""
            Exit Function
        End If
        Try
            If Not rr.EOF Then
                ProcuraEntidadeDestino = rr("NmEntidade").Value
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraEntidadeDestino = ""
    End Function
    ''' <summary>
    ''' Schedule description. Unlike the *Destino lookups, the caller passes the database pair, so
    ''' the same function can read the source or the destination company.
    ''' </summary>
    Private Function ProcuraEscala(ByVal PEscala As Short, ByVal PEmpresa As VBLibrary.DAODatabase, ByVal PEmpresaODBC As VBLibrary.DAODatabase) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset("Select dsEscala from Escala " & "where CdEscala = " & CStr(PEscala), 0, PEmpresa, PEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraEscala = ""
            Exit Function
        End If

        Try
            If Not rr.EOF Then
                ProcuraEscala = rr("DsEscala").Value
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraEscala = ""
    End Function
    ''' <summary>
    ''' Time-band description from the destination database, or "" if it is not found.
    ''' </summary>
    Private Function ProcuraFaixaTempoDestino(ByVal PFaixa As Short) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset("Select dsFaixa from FaixaTempo " & "where CdFaixa = " & CStr(PFaixa), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraFaixaTempoDestino = ""
            Exit Function
        End If

        Try
            If Not rr.EOF Then
                ProcuraFaixaTempoDestino = rr("dsFaixa").Value
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraFaixaTempoDestino = ""
    End Function
    ''' <summary>
    ''' Absence description from the database pair the caller passes. Returns "" on query failure or
    ''' when no row matches.
    ''' </summary>
    Private Function ProcuraFalta(ByVal PFalta As Short, ByVal PEmpresa As VBLibrary.DAODatabase, ByVal PEmpresaODBC As VBLibrary.DAODatabase) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset("Select dsAusencia from Ausencia " & "where CdAusencia = " & CStr(PFalta), 0, PEmpresa, PEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraFalta = ""
            Exit Function
        End If

        Try
            If Not rr.EOF Then
                ProcuraFalta = rr("DsAusencia").Value
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraFalta = ""
    End Function
    ''' <summary>
    ''' Branch name from the database pair the caller passes, or "" if it is not found.
    ''' </summary>
    Private Function ProcuraFilial(ByVal PFilial As Short, ByVal PEmpresa As VBLibrary.DAODatabase, ByVal PEmpresaODBC As VBLibrary.DAODatabase) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset("Select NmFilial from Filial " & "where CdFilial = " & CStr(PFilial), 0, PEmpresa, PEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraFilial = ""
            Exit Function
        End If

        Try
            If Not rr.EOF Then
                ProcuraFilial = rr("nmFilial").Value
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraFilial = ""
    End Function
    ''' <summary>
    ''' Returns -1 (VB True) when the destination database already holds this employee number and
    ''' contract sequence, and 0 otherwise. A failed query also returns 0, so callers cannot tell it
    ''' apart from "not present".
    ''' </summary>
    Private Function ProcuraFuncionarioDestino(ByVal PMatricula As Integer, ByVal pSqContrato As Short) As Short
        ' ************************************************************************************************************
        ' Summary:        : Procura Matricula na Base de Destino
        ' ************************************************************************************************************
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset(String.Format("SELECT " & vbCrLf & "                cdMatricula" & vbCrLf & "            FROM Funcionario" & vbCrLf & "            WHERE cdMatricula = {0}" & vbCrLf & "            " & vbTab & "AND sqContrato = {1}", PMatricula, pSqContrato), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraFuncionarioDestino = 0
            Exit Function
        End If

        Try
            If rr.EOF Then
                ProcuraFuncionarioDestino = 0
            Else
                ProcuraFuncionarioDestino = -1
            End If
        Finally
            rr.Close()
        End Try
    End Function
    ''' <summary>
    ''' Deletes every row of the named table for one employee and contract in the current company
    ''' database (glbDataBaseEmpresa), not the destination. Table name and keys are formatted into
    ''' the statement as given. Returns -1 on success and 0 on failure.
    ''' </summary>
    Private Function ProcuraFuncRelacionamentos2(ByVal parTabela As String, ByVal PMatricula As String, ByVal PContrato As String) As Short
        ' glfMsg is set before the call so an error raised inside supCreateRecordset can report
        ' which table failed.
        glfMsg = "Erro de Exclusão " & parTabela
        ' Option 128 with a Forward recordset runs the statement without returning rows. This
        ' variant uses the column names CD_MATRICULA and SQ_CONTRATO.
        If Not supCreateRecordset(String.Format("DELETE" & vbCrLf & "            FROM {0}" & vbCrLf & "            WHERE CD_MATRICULA = {1}" & vbCrLf & "            " & vbTab & "AND SQ_CONTRATO = {2}", parTabela, PMatricula, PContrato), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Forward, glbPlataforma) Then
            ProcuraFuncRelacionamentos2 = 0
            Exit Function
        Else
            ProcuraFuncRelacionamentos2 = -1
        End If
    End Function
    ''' <summary>
    ''' Same delete as ProcuraFuncRelacionamentos2, for tables whose key columns are named
    ''' CdMatricula and sqContrato.
    ''' </summary>
    Private Function ProcuraFuncRelacionamentos(ByVal parTabela As String, ByVal PMatricula As String, ByVal PContrato As String) As Short
        glfMsg = "Erro de Exclusão " & parTabela
        If Not supCreateRecordset(String.Format("DELETE" & vbCrLf & "            FROM {0}" & vbCrLf & "            WHERE CdMatricula = {1}" & vbCrLf & "            " & vbTab & "AND sqContrato = {2}", parTabela, PMatricula, PContrato), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Forward, glbPlataforma) Then
            ProcuraFuncRelacionamentos = 0
            Exit Function
        Else
            ProcuraFuncRelacionamentos = -1
        End If
    End Function
    ''' <summary>
    ''' Pension fund type description from the database pair the caller passes, or "" if it is not
    ''' found.
    ''' </summary>
    Private Function ProcuraFundo(ByVal PFundo As Short, ByVal PEmpresa As VBLibrary.DAODatabase, ByVal PEmpresaODBC As VBLibrary.DAODatabase) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset(String.Format("SELECT " & vbCrLf & "                dsFundoPrevidencia" & vbCrLf & "            FROM TipoFundoPrevidencia" & vbCrLf & "            WHERE CdFundoPrevidencia = {0}", PFundo), 0, PEmpresa, PEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraFundo = ""
            Exit Function
        End If

        Try
            If Not rr.EOF Then
                ProcuraFundo = rr("dsFundoPrevidencia").Value
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraFundo = ""
    End Function
    ''' <summary>
    ''' Working-hours description. A stored dsHorario is returned as is. When it is blank, a text is
    ''' built from the four time columns instead.
    ''' </summary>
    Private Function ProcuraHorario(ByVal PHorario As Short, ByVal PEmpresa As VBLibrary.DAODatabase, ByVal PEmpresaODBC As VBLibrary.DAODatabase) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset("SELECT * FROM Horario WHERE CdHorario = " & CStr(PHorario), 0, PEmpresa, PEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraHorario = ""
            Exit Function
        End If

        Try
            If Not rr.EOF Then
                If IsNullOrSpace(rr("dsHorario").Value) Then
                    ' Each time is padded to four digits and then split with a dot. For example
                    ' 800 becomes "0800" and then "08.00". Entry 800, break 1200–1300 and exit
                    ' 1700 give "Entrada-08.00  Intervalo(12.00-13.00)  saida- 17.00".
                    ProcuraHorario = "" & "Entrada-" & VB6Methods.Format6(VB6Methods.Format6(rr("HrEntrada").Value, "0000", 0, 0), "@@.@@", 0, 0) & "  Intervalo(" & VB6Methods.Format6(VB6Methods.Format6(rr("HrInicioIntervalo").Value, "0000", 0, 0), "@@.@@", 0, 0) & "-" & VB6Methods.Format6(VB6Methods.Format6(rr("HrFimIntervalo").Value, "0000", 0, 0), "@@.@@", 0, 0) & ")  saida- " & VB6Methods.Format6(VB6Methods.Format6(rr("hrSaida").Value, "0000", 0, 0), "@@.@@", 0, 0)
                Else
                    ProcuraHorario = rr("dsHorario").Value
                End If
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraHorario = ""
    End Function
    ''' <summary>
    ''' Fare for a transport line and period at a workplace in the destination database, returned as
    ''' text. Returns "" if the query fails or no row matches.
    ''' </summary>
    Private Function ProcuraLinhaPeriodoDestino(ByVal PData As String, ByVal PEmpresa As Short, ByVal pLinha As Short, ByVal PPeriodo As String, ByVal PLotacao As String) As String
        ' ************************************************************************************************************
        ' Summary:        : Procura Tarifa da Linha/Periodo na Base de Destino
        ' ************************************************************************************************************
        Dim rr As VBLibrary.DAORecordset

        ' PLotacao is quoted, with each apostrophe doubled so it stays inside the SQL literal.
        ' PPeriodo is inserted unquoted, so it must hold a numeric code.
        If Not supCreateRecordset(String.Format("SELECT " & vbCrLf & "            " & vbTab & "VlTarifa" & vbCrLf & "            FROM LinhaPeriodo" & vbCrLf & "            WHERE CdLotacao = '{0}'" & vbCrLf & "            " & vbTab & "AND cdEmpresaTransp = {1}" & vbCrLf & "            " & vbTab & "AND cdLinhaTransp = {2}" & vbCrLf & "            " & vbTab & "AND cdPeriodoTransp = {3}", Replace(PLotacao, "'", "''"), PEmpresa, pLinha, PPeriodo), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraLinhaPeriodoDestino = ""
            Exit Function
        End If
        Try
            If Not rr.EOF Then
                ProcuraLinhaPeriodoDestino = rr("vlTarifa").Value
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ProcuraLinhaPeriodoDestino = ""

    End Function
    ''' <summary>
    ''' Transport line description for a carrier, line and workplace in the destination database.
    ''' The workplace code gets the same apostrophe doubling as the fare lookup.
    ''' </summary>
    Private Function ProcuraLinhaTransporteDestino(ByVal PEmpresa As Short, ByVal pLinha As Short, ByVal PLotacao As String) As String
        Dim rr As VBLibrary.DAORecordset

        If Not supCreateRecordset(String.Format("SELECT dsLinhaTransp" & vbCrLf & "            FROM LinhaTransporte" & vbCrLf & "            WHERE CdLotacao = '{0}'" & vbCrLf & "            " & vbTab & "AND cdEmpresaTransp = {1}" & vbCrLf & "            " & vbTab & "AND cdLinhaTransp = {2}", Replace(PLotacao, "'", "''"), PEmpresa, pLinha), 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rr) Then
            ProcuraLinhaTransporteDestino = ""
            Exit Function
        End If

        Try
            If Not rr.EOF Then
                ProcuraLinhaTransporteDestino = rr("dsLinhaTransp").Value
                Exit Function
            End If
        Finally
            rr.Close()
        End Try
        ' Reached only when the query succeeded but returned no row.
        ProcuraLinhaTransporteDestino = ""
    End Function


End Class
