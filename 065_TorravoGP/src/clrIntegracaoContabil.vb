' Partial controller for an accounting integration screen that reads accounting movement records
' and writes grouped output lines, with helpers for the process-control table, record-type lookups
' and the calculation-type list. Module fields hold state shared across the class.
' snpMovimentoContabilidade is the recordset being walked, and ArrayQuebraCampo and
' locTotalQuebraCampo track each break level. locValorTotal and locTotalLancamentos carry a
' finished group's totals into MontaLinhaHeader and MontaLinhaTrailer. AtualizaProcesso needs the
' current GlbSnpFuncionario row, mskdtAte, cboSqCalculo and locTpCalculo to be set before it runs,
' and all SQL goes through supCreateRecordset and the shared glbSQL string.
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports GP
Imports Torravo.PontoWeb.Library.Controles.Controls
Imports Torravo.PontoWeb.Library
Imports System.Drawing.Printing
Imports GARMETIX.GP.Utils
Imports GARMETIX.eSocial.eSocialFila
Imports GP.Toast
Imports GARMETIX.GP.AcessoDados
Imports GP.GP_DAO.Eparams
Imports SULibrary

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador
    '******************************************************
    '** Tipos de variaveis                               **
    '******************************************************

    Dim snpControleProcesso As VBLibrary.DAORecordset
    Dim snpFicha As VBLibrary.DAORecordset
    Dim snpFormatacaoArquivo As VBLibrary.DAORecordset
    Dim locData As Object
    Dim locPrimeiraVez As Short
    Dim locBanco As Short
    Dim locNumeroSequencial As Short, locNrBytesRegistro As Short
    Dim locTotalLancamentos As Short
    Dim LocIntOk As Short
    Dim locNrDiasUteis As Short
    Dim locAgencia As Short
    Dim locValorTotal As Decimal
    Dim locDataGravacao As Object
    Dim LocCdOrganogramaContabil As Short
    Dim LocContadorInt As Short
    ''' <summary>
    ''' Calculation type that AtualizaProcesso uses as the tpCalculo filter when it reads
    ''' ControleProcesso rows, and as the value when it inserts or deletes them.
    ''' </summary>
    Dim locTpCalculo As Short
    Dim LinhaTrabalho() As String
    Dim LocNiveis() As String
    Dim LocTabCriticas() As String
    Dim locNivelInteg As Short
    Dim LoccdTipoObrigacao(,) As String
    ''' <summary>
    ''' Break levels, indexed from 1: campo1 names a field of snpMovimentoContabilidade, and an
    ''' empty campo1 means the level is unused; campo2 holds that field's value for the group
    ''' currently open.
    ''' </summary>
    Dim ArrayQuebraCampo() As typQualquer
    Dim snpMovimentoContabilidade As VBLibrary.DAORecordset
    Dim LocCamposTotal() As typQualquer
    Dim i As Short, x As Short, Y As Short
    ''' <summary>
    ''' Per-level running totals, matched by index to ArrayQuebraCampo; Valor(1) is the amount and
    ''' reglidos the record count copied out when a level closes.
    ''' </summary>
    Dim locTotalQuebraCampo() As GlbTotais
    Dim LocNrNivelIntegracao As Short
    Dim LocInTotalFilial As Short
    Dim LocUsaCopias As Short
    Dim LocCdIndicadorContabil As Short

    Public WithEvents mskdtAte As SUControls.ISUMask
    Public WithEvents cboSqCalculo As SUControls.ISUComboBox
    Public WithEvents optNormal As SUControls.ISUOptionButton
    Public WithEvents mskcdtipointegracao As SUControls.ISUMask
    Public WithEvents cboTipoCalculo As SUControls.ISUComboBox
    Friend WithEvents pnlCriticas As SUControls.SUSSPanel
    Friend WithEvents pnlPercentual As SUControls.SUSSPanel

    Private locMovimentoContabilidade() As TypMovimentoContabilidade
    ''' <summary>
    ''' Control-break handler for the current movement record. The first used level whose field
    ''' value differs from its stored value becomes Flag, and if no level differs nothing happens.
    ''' Every used level from the deepest up to Flag is then closed and reopened. With three levels
    ''' and a change at level 2, levels 3 and 2 are emitted and reset while level 1 keeps
    ''' accumulating.
    ''' </summary>
    Private Sub Analisar_Quebra_De_Campo()
        Dim Flag As Short
        Dim i As Short
        For i = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayQuebraCampo, 1)
            If ArrayQuebraCampo(i).campo1 <> "" Then
                If snpMovimentoContabilidade(ArrayQuebraCampo(i).campo1).Value <> ArrayQuebraCampo(i).campo2 Then
                    Flag = i
                    Exit For
                End If
            End If
        Next i
        If Flag > 0 Then
            For i = VBLibrary.VB6ArrayMethods.UBound6(ArrayQuebraCampo, 1) To Flag Step -1
                If ArrayQuebraCampo(i).campo1 <> "" Then
                    If snpMovimentoContabilidade(ArrayQuebraCampo(Flag).campo1).Value <> ArrayQuebraCampo(Flag).campo2 Then
                        ' Levels with no positive amount are reset without writing any header or
                        ' trailer lines.
                        If locTotalQuebraCampo(i).Valor(1) > 0 Then
                            locValorTotal = CDec(locTotalQuebraCampo(i).Valor(1))
                            locTotalLancamentos = CShort(locTotalQuebraCampo(i).reglidos)
                            ' Steps back to the last record of the group that just ended while the
                            ' header and trailer lines are built, then returns to the record that
                            ' started the new group.
                            snpMovimentoContabilidade.MovePrevious()
                            MontaLinhaHeader()
                            MontaLinhaTrailer()
                            snpMovimentoContabilidade.MoveNext()
                        End If
                        ' Stores the new value as the level's open group before SomaQuebraCampo(i)
                        ' acts on that level.
                        ArrayQuebraCampo(i).campo2 = CStr(snpMovimentoContabilidade(ArrayQuebraCampo(i).campo1).Value)
                        SomaQuebraCampo(i)
                    End If
                End If
            Next i
        End If
    End Sub
    ''' <summary>
    ''' Keeps ControleProcesso in step with the run mode for the current employee contract,
    ''' competence month, calculation type and sequence, always with cdTipoProcesso 5. A normal run
    ''' inserts the row if it is missing, and any other mode deletes it if present.
    ''' </summary>
    Private Sub AtualizaProcesso()
        Dim locSqHabilitacao As Long

        ' A blank or non-numeric sequence in cboSqCalculo ends the routine without touching the
        ' table.
        If Not Long.TryParse(cboSqCalculo.Text, locSqHabilitacao) Then
            Exit Sub
        End If

        'Abertura do Recordset
        glbSQL = "select * from ControleProcesso"
        glbSQL = glbSQL & " where cdMatricula =" & GlbSnpFuncionario("cdMatricula").Value
        glbSQL = glbSQL & " and sqContrato =" & GlbSnpFuncionario("Sqcontrato").Value
        ' The competence is set to the first of the month: the mask date is cut to mm/yyyy,
        ' prefixed with 01/ and rewritten as mm/dd/yyyy inside # delimiters, so any day in month
        ' MM of year YYYY becomes #MM/01/YYYY#.
        glbSQL = glbSQL & " and dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
        glbSQL = glbSQL & " and tpCalculo =" & locTpCalculo
        glbSQL = glbSQL & " and sqHabilitacao =" & locSqHabilitacao
        glbSQL = glbSQL & " and cdTipoProcesso = 5"

        ' Proceeds only when the select succeeds; the read-only recordset is used just to test
        ' EOF.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTELEITURA, glbPlataforma, snpControleProcesso)) = 0 Then

            If optNormal.Value = True Then
                'Caso nao exista registro sera inserido
                If snpControleProcesso.EOF = True Then

                    'Montagem do Insert
                    glbSQL = "INSERT INTO ControleProcesso ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "sqContrato, "
                    glbSQL = glbSQL & "DtCompetencia, "
                    glbSQL = glbSQL & "TpCalculo, "
                    glbSQL = glbSQL & "sqHabilitacao, "
                    glbSQL = glbSQL & "cdTipoProcesso, "
                    glbSQL = glbSQL & "dtProcesso) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & GlbSnpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & ", " & GlbSnpFuncionario("Sqcontrato").Value
                    glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & locTpCalculo
                    glbSQL = glbSQL & ", " & locSqHabilitacao
                    glbSQL = glbSQL & ", " & 5
                    ' The processing date is today's date, reformatted to month-first order for
                    ' the # literal.
                    glbSQL = glbSQL & ", #" & VBLibrary.VB6Methods.Format6(VBLibrary.VB6Methods.Format6(Today, "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.LOCK, glbPlataforma) Then
                        Exit Sub
                    End If
                End If
            Else
                'Caso exista registro sera excluido
                If snpControleProcesso.EOF = False Then

                    'Montagem do Delete
                    glbSQL = "DELETE FROM ControleProcesso"
                    glbSQL = glbSQL & " WHERE cdMatricula =" & GlbSnpFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " AND   sqContrato =" & GlbSnpFuncionario("Sqcontrato").Value
                    glbSQL = glbSQL & " AND   dtCompetencia = #" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND   tpCalculo =" & locTpCalculo
                    glbSQL = glbSQL & " AND   sqHabilitacao =" & locSqHabilitacao
                    glbSQL = glbSQL & " AND   cdTipoProcesso = 5"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.LOCK, glbPlataforma) Then
                        Exit Sub
                    End If
                End If
            End If

            'Fecha o recordset
            snpControleProcesso.Close()
        End If
    End Sub

    ''' <summary>
    ''' Returns the tpRegistro of the classification PTipo within the integration type typed in
    ''' mskcdtipointegracao, or a single space when no row matches or the query fails. Single quotes
    ''' in PTipo are doubled before it goes into the literal, and Val turns a non-numeric
    ''' integration type into 0.
    ''' </summary>
    Private Function BuscaRegistro(ByVal PTipo As String) As String
        Dim locTpRegistro As String
        Dim snp As VBLibrary.DAORecordset

        locTpRegistro = " "

        glbSQL = "select * from TipoClassificacaoContabil where cdTipoClassificacao ='" & Replace(PTipo, "'", "''") & "'"
        glbSQL = glbSQL & " and cdTipoIntegracao =" & Val(mskcdtipointegracao.Text)
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.SOMENTELEITURA, glbPlataforma, snp)) = 0 Then
            If snp.EOF = False Then
                locTpRegistro = CStr(snp("tpRegistro").Value)
            End If
            snp.Close()
        End If

        BuscaRegistro = locTpRegistro

    End Function
    ''' <summary>
    ''' Fills cboTipoCalculo with each dsTipoCalculo from the general database (glbDatabase, not the
    ''' company one) in cdTipoCalculo order. Items are added without clearing the combo first, and a
    ''' failed query leaves the combo unchanged.
    ''' </summary>
    Private Sub carregaTpCalculo()
        Dim snpTipoCalculo As VBLibrary.DAORecordset
        'Abertura do Recordset
        glbSQL = "select * from TipoCalculo "
        glbSQL = glbSQL & " order by cdtipoCalculo "
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.SOMENTELEITURA, glbPlataforma, snpTipoCalculo) Then
            Exit Sub
        End If
        While Not snpTipoCalculo.EOF
            cboTipoCalculo.AddItem(CStr(snpTipoCalculo("dsTipoCalculo").Value), -1)
            snpTipoCalculo.MoveNext()
        End While

        snpTipoCalculo.Close()
    End Sub
End Class
