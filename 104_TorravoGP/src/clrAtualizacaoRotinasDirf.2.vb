' Fills a list box with DIRF topic and subtopic pairs for one base year and gets a second
' company's database ready for grouped-company processing. MontaTela resolves the base year from
' the mask field and the InstalacaoDirf table, stores it in glfAnoBase, sets up the employee
' selection period and builds the topic list. AbreEmpresaProcessa later reads that glfAnoBase to
' open the other company's database and rebuild the same list from it. It then loads snpTopico
' with the subtopic rows that match the listed entries. ConverteNumerico is a standalone helper
' that strips a string down to digits and commas.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports System.Windows.Forms

Partial Public Class clrAtualizacaoRotinasDirf
    Inherits SUControlador


    'Empresa Agrupada

    Public WithEvents lstSelecao As SUControls.ISUListBox
    Public WithEvents mskdtDe As SUControls.ISUMask
    Public WithEvents fraSelecao As SUControls.ISUFrame
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar


    Private Sub AbreEmpresaProcessa()

        ' Any statement that fails from here on is skipped, including closing snpTopico when it
        ' was never opened, so later steps run on whatever state is left.
        On Error Resume Next
        snpTopico.Close
        ' locErroAcesso goes back to 0 on each call and becomes -1 only when the other company's
        ' database is absent from sysdatabases.
        locErroAcesso = 0
        ' glbItemSelect receives the database name derived from LoccdEmpresaOutra; it is matched
        ' upper-cased, with quotes doubled, against the server's database list.
        glbItemSelect = TraduzBancoDadosINI(LoccdEmpresaOutra, "")

        Dim rs As DAORecordset
        Dim SQL As String

        ' Abre Recordset do outro Ano Base
        If Not supCreateRecordset("SELECT * FROM master.dbo.sysdatabases WHERE upper(name) = '" & Replace(UCase(CStr(glbItemSelect)), "'", "''") & "'",
                              0,
                              glbDatabase,
                              glbDataBaseODBC,
                              TipoRecordset.Dynaset,
                              glbPlataforma,
                              rs) Then Exit Sub

        ' No matching row means the database does not exist, so the current company database is
        ' closed and the failure is left in locErroAcesso for the caller.
        If rs.EOF() Then
            rs.Close
            glbDataBaseEmpresa.Close
            locErroAcesso = -1
        Else
            rs.Close
            glbWorkSpaceEmpresa = DBEngine6.CreateWorkspace("", "", "", VBLibrary.DAOEnums.WorkspaceTypeEnum.dbUseODBC)

            ' If the connection cannot be opened the routine ends with the list and snpTopico
            ' untouched.
            If Not supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(glbItemSelect), "ODBC", glbDatabaseEmpresaODBC) Then Exit Sub
            ' A timeout of 0 lets long DIRF queries run without being cut off.
            glbDatabaseEmpresaODBC.QueryTimeout = 0
            ' An open generation form is handed the same connection so both work against the other
            ' company's data.
            If funGeracaoDirfAberta() Then
                RotinasAForms.frmGeracaoDirf.Controlador.glfDataBaseEmpresaAuxODBC = glbDatabaseEmpresaODBC
            End If

            Call Abre_DataBaseFilter()

            ' The list is rebuilt from the other company's DirfVerbaTopico rows for glfAnoBase,
            ' using the same query as MontaTela.
            lstSelecao.Clear

            ' monta lista de Topico e Subtopico
            If Not supCreateRecordset("SELECT Distinct DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdSubTopico, DirfTopico.dsTopico" & vbCrLf &
                                  "                FROM DirfVerbaTopico" & vbCrLf &
                                  "                INNER JOIN DirfTopico ON (DirfVerbaTopico.cdSubTopico = DirfTopico.cdSubTopico)" & vbCrLf &
                                  "                    AND (DirfVerbaTopico.cdTopico  = DirfTopico.cdTopico)" & vbCrLf &
                                  "                    AND (DirfVerbaTopico.dtAnoBase = DirfTopico.dtAnoBase)" & vbCrLf &
                                  "                WHERE DirfVerbaTopico.DTANOBASE = " & glfAnoBase & vbCrLf &
                                  "                ORDER BY DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdSubTopico",
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Dynaset,
                                  glbPlataforma,
                                  rs) Then Exit Sub

            If Not rs.EOF() Then

                Do while Not rs.EOF()
                    lstSelecao.AddItem(rs("cdTopico").Value & "." & rs("cdSubTopico").Value & " - " & rs("DsTopico").Value, -1)
                    rs.MoveNext()
                Loop

            End If

            rs.Close

            ' Every entry is selected, so the filter below covers all listed topics.
            For x = 0 To lstSelecao.ListCount - 1
                lstSelecao.Selected(x) = True
            Next

            Dim iSubtopico As Short
            ' Verifica se tem os subtopicos selecionados
            SQL = "SELECT Distinct * FROM DirfTopico"

            SQL = SQL & " WHERE dtAnoBase = " & CStr(glfAnoBase)

            SQL = SQL & " AND   cdsubTopico > 0"

            If lstSelecao.ListCount > 0 Then

                SQL = SQL & " AND   ((cdTopico = "
                ' glbParametro serves here only as a flag that the first term is already written,
                ' so later terms are prefixed with OR.
                glbParametro = False
                For iSubtopico = 0 To lstSelecao.ListCount - 1
                    If glbParametro Then SQL = SQL & "  OR   (cdTopico = "
                    ' Entries are parsed by fixed position: character 1 is the topic and
                    ' characters 3 and 4 the subtopic, so "4.10 - X" gives cdTopico 4 and
                    ' cdsubTopico 10. Two entries produce " AND ((cdTopico = 3 AND cdsubTopico =
                    ' 1)  OR (cdTopico = 4 AND cdsubTopico = 10))".
                    SQL = SQL & CShort(Mid(lstSelecao.List(iSubtopico), 1, 1))
                    SQL = SQL & " AND cdsubTopico = " & CStr(CShort(Mid(lstSelecao.List(iSubtopico), 3, 2)))
                    SQL = SQL & ")"
                    glbParametro = True
                Next

                SQL = SQL & ")"

            End If

            SQL = SQL & " ORDER BY cdTopico, cdsubTopico"

            ' snpTopico is left open after this routine for later processing; if the query fails,
            ' the mouse pointer is reset before leaving.
            If Not supCreateRecordset(SQL,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Dynaset,
                                  glbPlataforma,
                                  snpTopico) Then

                Screen6.MousePointer = 0
                Exit Sub

            End If

            ' Se nao tiver nenhum topico de empresa agrupada
            If snpTopico.EOF Then
               supSMsgBox("Falta cadastrar os tópicos na parametrização do Comprovante das Empresas Agrupadas. Para instalar execute o programa Especial 15-Instalação RAIS/DIRF.", vbExclamation)
               ' The flag marks that the grouped-company topics are missing, while snpTopico stays
               ' open and empty.
               locErroTopicoAgrupada = True
            End If


        End If

    End Sub


    Private Sub MontaTela()

        Dim rs As DAORecordset
        Dim SQL As String

        Try

            ' The current company connection is kept in LocDataBaseEmpresaAuxODBC before anything
            ' else is read.
            LocDataBaseEmpresaAuxODBC = glbDatabaseEmpresaODBC
            locAnoDirf = 0
            ' An empty field gives year 0, which makes the query below take the most recent
            ' installed year instead of a specific one.
            If mskdtDe.Text <> "" Then
                glfAnoBase = CShort(mskdtDe.Text)
            Else
                glfAnoBase = 0
            End If

            fraSelecao.Text = "Seleção dos Tópicos e Subtópicos da DIRF/Comprovante"

            If glfAnoBase = 0 Then
                SQL = "SELECT TOP 1 * FROM InstalacaoDirf ORDER BY dtAnoBase Desc"
            Else
                SQL = "SELECT TOP 1 * FROM InstalacaoDirf WHERE dtAnoBase = " & glfAnoBase
            End If

            ' When the query fails or returns no row, the list is cleared and Atualiza is
            ' disabled, so no update can run without a configured year.
            If Not supCreateRecordset(SQL,
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Dynaset,
                                  glbPlataforma,
                                  rs) Then
                supSMsgBox("Parametrização da DIRF do ano base não encontrada.", vbExclamation)
                lstSelecao.Clear
                sbbButtonBar.Buttons.Item("Atualiza").Enabled = False
                Exit Sub
            End If

            If rs.EOF() Then
                supSMsgBox("Parametrização da DIRF do ano base não encontrada.", vbExclamation)
                lstSelecao.Clear
                sbbButtonBar.Buttons.Item("Atualiza").Enabled = False
                Exit Sub
            End If

            ' The cursor goes to the last row and back to the first before the year is read.
            rs.MoveLast(0)
            rs.MoveFirst
            Form.Text = "Atualização de Valores da DIRF/Comprovante"

            ' The stored year is capped at the year of glbDtRef. If the stored year is later than
            ' the reference year, the reference year is used instead.
            If Not (rs("DtAnoBase").Value > Year(glbDtRef)) Then
                locAnoDirf = rs("DtAnoBase").Value
            Else
                locAnoDirf = Format6(glbDtRef, "yyyy", 0, 0)
            End If

            rs.Close

            glfAnoBase = locAnoDirf

            If glfAnoBase = 0 Then
                supSMsgBox("Parametrização do ano base não encontrada.", vbCritical)
                lstSelecao.Clear
                sbbButtonBar.Buttons.Item("Atualiza").Enabled = False
                Exit Sub
            End If

            'armazena código da empresa
            LoccdEmpresa     = glbCdEmpresa

            ' VerificaOutrasEmpresas reports problems through lblMensagem, and any text there
            ' keeps Atualiza disabled.
            VerificaOutrasEmpresas()
            If lblMensagem.Caption <> "" Then
                sbbButtonBar.Buttons.Item("Atualiza").Enabled = False
                Exit Sub
            End If

            ' The employee selection includes dismissed employees, and the other selection screens
            ' are hidden.
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "N"

            dadosSelecaoFuncionario.inAnalitico = -1

            ' The selection period runs from 1 January to 31 December of the resolved base year.
            dadosSelecaoFuncionario.dtDe = Format6("01/01/" & CStr(glfAnoBase), "dd/mm/yyyy", 0, 0)
            dadosSelecaoFuncionario.dtAte = Format6("31/12/" & CStr(glfAnoBase), "dd/mm/yyyy", 0, 0)

            ' Writing the resolved year back shows the user which year was actually chosen when
            ' the field was empty or capped.
            mskdtDe.Text = glfAnoBase

            lstSelecao.Clear

            ' monta lista de Topico e Subtopico
            If Not supCreateRecordset("SELECT Distinct DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdSubTopico, DirfTopico.dsTopico" & vbCrLf &
                                  "                    FROM DirfVerbaTopico" & vbCrLf &
                                  "                    INNER JOIN DirfTopico ON (DirfVerbaTopico.cdSubTopico = DirfTopico.cdSubTopico)" & vbCrLf &
                                  "                        AND (DirfVerbaTopico.cdTopico = DirfTopico.cdTopico)" & vbCrLf &
                                  "                        AND (DirfVerbaTopico.dtAnoBase = DirfTopico.dtAnoBase)" & vbCrLf &
                                  "                    WHERE DirfVerbaTopico.DTANOBASE = " & glfAnoBase & vbCrLf &
                                  "                    ORDER BY DirfVerbaTopico.cdTopico, DirfVerbaTopico.cdSubTopico",
                                  0,
                                  glbDataBaseEmpresa,
                                  glbDatabaseEmpresaODBC,
                                  TipoRecordset.Dynaset,
                                  glbPlataforma,
                                  rs) Then Exit Sub

            If Not rs.EOF() Then

                Do while Not rs.EOF()
                    lstSelecao.AddItem(rs("cdTopico").Value & "." & rs("cdSubTopico").Value & " - " & rs("DsTopico").Value, -1)
                    rs.MoveNext()
                Loop

            End If

            rs.Close

            ' Guarda posicao dos topicos para EmpAgru
            Dim iTopico As Short
            ' Positions 1 to 4 keep the list indexes of topics 3.1, 5.1, 4.7 and 4.1. Index 0 is
            ' unused, and a topic that is not listed keeps position 0.
            ReDim LocControleIndice(4)
            For iTopico = 0 To lstSelecao.ListCount - 1
                ' Setting ListIndex makes lstSelecao.Text return the current entry.
                lstSelecao.ListIndex = iTopico
                ' Only the first three characters are compared, so an entry starting "3.10" also
                ' matches "3.1" and overwrites its position.
                Select Case Mid(lstSelecao.Text, 1, 3)
                    Case "3.1"
                        LocControleIndice(1) = lstSelecao.ListIndex
                    Case "5.1"
                        LocControleIndice(2) = lstSelecao.ListIndex
                    Case "4.7"
                        LocControleIndice(3) = lstSelecao.ListIndex
                    Case "4.1"
                        LocControleIndice(4) = lstSelecao.ListIndex
                End Select
            Next

            ' All entries start selected.
            For x = 0 To lstSelecao.ListCount - 1
                lstSelecao.Selected(x) = True
            Next

            sbbButtonBar.Buttons.Item("Atualiza").Enabled = True

        Finally

            ' The Finally block closes rs whenever it is still assigned, whichever Exit Sub was
            ' taken.
            If Not rs Is Nothing Then rs.Close : rs = Nothing

        End Try

    End Sub

    ''' <summary>
    ''' Returns True when a form named frmGeracaoDirf is among the open forms; otherwise the
    ''' function keeps its default of False.
    ''' </summary>
    Private Function funGeracaoDirfAberta() As Boolean
        For Each frm As VB6Form In Forms6
            If frm.Name = "frmGeracaoDirf" Then
                funGeracaoDirfAberta = True
                Exit Function
            End If
        Next
    End Function

    ''' <summary>
    ''' Keeps only digits and commas, so "R$ 1.234,56" becomes "1234,56" before being converted to
    ''' Double. The dot is dropped as a thousands separator.
    ''' </summary>
    Private Function ConverteNumerico(pString As String) As Double

        Dim lString As String
        Dim lNewString As String
        Dim liCont As Short

        lString = "1234567890,"
        lNewString = ""
        ConverteNumerico = 0

        For liCont = 1 To Len6(pString)
            If InStr(lString, Mid(pString, liCont, 1)) <> 0 Then lNewString = lNewString & Mid(pString, liCont, 1)
        Next

        ' The function returns 0 when nothing numeric remains, for example with an empty string.
        ' Otherwise the filtered text is converted implicitly to Double.
        If IsNumeric6(lNewString) Then ConverteNumerico = lNewString

    End Function

End Class
