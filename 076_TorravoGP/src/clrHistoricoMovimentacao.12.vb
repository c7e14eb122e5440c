' Controller logic for a movement-history screen. Once an employee selection completes, it fills
' the grid and switches the toolbar from selecting to printing. Most helpers follow one pattern:
' build a query from their arguments, open a forward-only recordset with supCreateRecordset, read
' only the first row, and close the recordset in a Finally block. When the recordset cannot be
' opened or has no rows, they return a fallback (an empty string, a single space or zero). A
' column helper and a tab-change validation hook complete the class.
Imports GP.DAO
Imports GP.Comum
Imports GP.Dominio
Imports SULibrary
Imports SUControls
Imports System.Security.AccessControl
Imports System.Windows.Forms
Imports VBLibrary.VB6Enums
Imports VBLibrary
Imports System.Drawing
Imports VBLibrary.VB6Item

Partial Public Class clrHistoricoMovimentacao
    Inherits SUControlador
    Dim dadosSelecaoFuncionario As New Seleciona
    ''' <summary>
    ''' These form-level text fields start as empty strings rather than Nothing, so string
    ''' comparisons and concatenations on them work before any value is assigned.
    ''' </summary>
    Dim glfLinha As String = ""
    Dim glfDescansoSemanal As String = ""
    Dim glfMascara As String = ""
    Dim glfCdLotacao As String = ""
    Dim glfRetorno As String = ""
    Dim glfDtRef As String = ""
    Dim glfDsFundoPrevidencia As String = ""
    Dim glfDatefim As String = ""
    Dim glfNmLotacao As String = ""
    Dim glfDtLancamento As String = ""
    Dim glfLotacao As String = ""
    ''' <summary>
    ''' A one-character fixed-length string, so any value stored here is padded or cut to exactly
    ''' one character.
    ''' </summary>
    Dim glfInTransferencia As New VB6FixedString(1)


    '19237/2012  Opções para impressão 
    Public Sub SelecaoFuncionario_AposSelecao(ByVal sender As Object, ByVal e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        ' The grid is filled first; then Imprime is enabled and Seleciona disabled, so printing
        ' uses the loaded rows and a second selection cannot start over them.
        MontaGrid()

        sbbButtonBar.Buttons("Imprime").Enabled = True
        sbbButtonBar.Buttons("Seleciona").Enabled = False
        supVoltaCampo(grdHistoricoAfastamento)
        ' Resets the mouse pointer to the default cursor after the selection work finishes.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    Public Function BuscaFuncaoCargoManualInformado(ByVal PMat, ByVal pseq, ByVal pCargo, ByVal PFuncaoCargo, ByVal PDataHistorico) As String
        Dim rsBuscaFuncaoCargoManInf As DAORecordset

        ' Matricula, contract and cargo go into the query unquoted, so the callers must pass
        ' numeric text.
        Dim lwcriteria As String = String.Format("SELECT * 
            FROM HistoricoCargoInfMan 
            WHERE cdMatricula = {0} 
                AND sqContrato = {1} 
                AND cdCargo = {2}", PMat, pseq, pCargo)
        ' A function-cargo filter is added only when Val gives a positive number. For example, ""
        ' or "0" gives 0, so rows match any function cargo.
        If Val(PFuncaoCargo) > 0 Then
            lwcriteria &= String.Format(" AND cdFuncaoCargo = '{0}'", Replace(CStr(PFuncaoCargo), "'", "''"))
        End If
        ' The date literal is written month/day/year, whatever format the caller passed.
        lwcriteria &= String.Format(" AND DtHistorico = '{0}'", Format6(PDataHistorico, "MM/DD/YYYY"))

        ' If opening fails, the method returns "" at once and never reaches Close.
        If Not supCreateRecordset(lwcriteria, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rsBuscaFuncaoCargoManInf) Then Return ""

        Try
            If Not rsBuscaFuncaoCargoManInf.EOF Then
                ' Status "M" hands off to BuscaFuncaoCargo with the numeric cargo; any other
                ' status returns the description stored on the row.
                If rsBuscaFuncaoCargoManInf("inStatus").Value = "M" Then
                    Return BuscaFuncaoCargo(Val(pCargo), PFuncaoCargo)
                Else
                    Return rsBuscaFuncaoCargoManInf("dsFuncaoCargo").Value
                End If
            End If
        Finally
            ' This runs on every exit from the Try, including the Return statements above, so the
            ' recordset is closed either way.
            rsBuscaFuncaoCargoManInf.Close()
        End Try

        Return ""
    End Function

    Private Function ProcuraGrauDependencia(ByVal PgrauDependencia) As String
        Dim rs As DAORecordset

        ' Unlike the other lookups here, this one reads from glbDataBase rather than the company
        ' database.
        If Not supCreateRecordset(String.Format("SELECT * FROM GrauDependencia WHERE CdGrauDependencia = {0}", PgrauDependencia), , glbDataBase, glbDataBaseODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs) Then Return ""

        Try
            If Not rs.EOF Then
                Return rs("DsGrauDependencia").Value
            End If
        Finally
            rs.Close()
        End Try

        Return ""
    End Function

    Private Function ProcuraSindicato(ByVal PSindicato) As String
        Dim rs As DAORecordset

        If Not supCreateRecordset(String.Format("SELECT DsSindicato FROM Sindicato WHERE CdSindicato = {0}", PSindicato), , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs) Then Return ""

        Try
            If Not rs.EOF Then
                Return rs("DsSindicato").Value
            End If
        Finally
            rs.Close()
        End Try

        Return ""
    End Function

    Private Function VerificaEscala(ByVal PEscala) As String
        Dim lwcriteria As String
        Dim rs As DAORecordset

        lwcriteria = String.Format("SELECT * FROM Escala WHERE cdEscala = {0}", PEscala)
        If Not supCreateRecordset(lwcriteria, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs) Then
            ' This lookup returns a single space, not an empty string, on failure or when no row
            ' is found.
            VerificaEscala = " "
            Exit Function
        End If
        With rs
            Try
                If Not .EOF Then
                    ' For example, code 7 becomes "007", and the description keeps only its first
                    ' 10 characters. The hours text comes from EscalaMensalSemanal, using
                    ' dsConteudo and NrDias.
                    Return Format6(rs("cdEscala").Value, "000") & " - " & Mid$(rs("DsEscala").Value, 1, 10) & " Horas Mens/Sem: " & EscalaMensalSemanal(rs("dsConteudo").Value, rs("NrDias").Value)
                End If
            Finally
                .Close()
            End Try
        End With
        Return " "
    End Function

    Private Function VerificaFicha(ByVal PMatricula, ByVal PContrato, ByVal PData, ByVal PVerba) As Short
        Dim lwcriteria As String
        Dim rsFicha As DAORecordset

        ' Presetting 0 makes Exit Function below return zero when the query cannot be opened.
        VerificaFicha = 0
        lwcriteria = String.Format("SELECT vlMensal
            FROM FichaFinanceira
            WHERE cdMatricula = {0}
            	AND sqContrato = {1}
            	AND dtCompetencia = '{2}'
            	AND cdVerba = {3}
            	AND tpCalculo = 9", PMatricula, PContrato, Format6(PData, "mm/dd/yyyy"), PVerba)
        If Not supCreateRecordset(lwcriteria, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rsFicha) Then Exit Function
        Try
            If Not rsFicha.EOF Then
                ' vlMensal is converted to Short when returned, because of the function's return
                ' type.
                Return rsFicha("vlMensal").Value
            End If
        Finally
            rsFicha.Close()
        End Try
        Return 0
    End Function

    'Procura o nome da filial 
    Private Function VerificaFilial(ByRef PFilial) As String
        Dim rs As DAORecordset

        ' PFilial is ByRef, so the caller's variable is replaced by its integer value.
        PFilial = CInt(PFilial)
        If Not supCreateRecordset(String.Format("SELECT 
                cdFilial
                ,NmFilial 
            FROM Filial 
            WHERE cdFilial = {0}", Val(PFilial)), , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenForwardOnly, glbPlataforma, rs) Then Return ""


        Try
            If Not rs.EOF Then
                ' Gives "code - name", for example "3 - Centro".
                Return rs("cdFilial").Value & " - " & rs("NmFilial").Value
            End If
        Finally
            rs.Close()
        End Try

        Return ""
    End Function

    Private Function VerificaRemuneracao(ByVal PRemuneracao) As String
        If PRemuneracao = "M" Then
            Return "Mensal"
        ElseIf PRemuneracao = "S" Then
            Return "Semanal"
        ElseIf PRemuneracao = "Q" Then
            Return "Quinzenal"
        End If
    End Function

    'função para adicionar as colunas do grid
    Private Function zzzAdicionaColuna(ByVal parGridData As SULibrary.clsGridData, ByVal parNome As String, ByVal parTipo As SULibrary.enuGridColumnType, ByVal parTitulo As String, ByVal parLargura As Short) As SULibrary.clsGridColumn
        ' The column is always registered as gcString; parTipo only chooses the alignment below.
        parGridData.AdicionaColuna(parNome, SULibrary.enuGridColumnType.gcString, parTitulo)

        Dim lwColuna As SULibrary.clsGridColumn = parGridData.ColunaPorNome(parNome)

        ' For string columns only the title is left-aligned. Numeric and fixed-format content is
        ' right-aligned, and date content is centered.
        If parTipo = SULibrary.enuGridColumnType.gcString Then
            lwColuna.AlinhamentoTitulo = SUControls.SUGridAlignment.sgaLeftTop
        ElseIf parTipo = SULibrary.enuGridColumnType.gcNumeric Or parTipo = SULibrary.enuGridColumnType.gcFixedFormat Then
            lwColuna.AlinhamentoConteudo = SUControls.SUGridAlignment.sgaRightTop
        ElseIf parTipo = SULibrary.enuGridColumnType.gcDate Then
            lwColuna.AlinhamentoConteudo = SUControls.SUGridAlignment.sgaCenterTop
        End If

        ' A width of zero or less leaves the grid's default width in place.
        If parLargura > 0 Then
            lwColuna.Largura = parLargura
        End If

        Return lwColuna

    End Function


    Public Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)
        Try
            ' If ValidaTab rejects the current tab, setting Cancel keeps the user on it.
            If Not ValidaTab(Me.Form, SSTab1) Then
                Cancel = True
            End If
        Catch ex As Exception
            ' An exception is passed to supTrataErro, and Cancel keeps whatever value it had.
            supTrataErro(Err)

        End Try
    End Sub

#Region " Windows Form Designer generated code - wucHistoricoMovimentacao "
    Public Sub New(ByVal parForm As SUControls.ISUForm)

        MyBase.New(parForm)

    End Sub

    Public WithEvents cmdCancelexporta As SUControls.ISUCommandButton
    Public WithEvents cmdOkexporta As SUControls.ISUCommandButton
    Public WithEvents lblnmFilial As SUControls.ISULabel
    Public WithEvents txtNmArquivo As SUControls.ISUMask
    Public WithEvents chkAcentuacao As SUControls.ISUCheckBox
    Public WithEvents SSTab1 As SUControls.ISUSSTab
#End Region

End Class
