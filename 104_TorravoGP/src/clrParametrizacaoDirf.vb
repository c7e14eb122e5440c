' Drives a screen that sets up, per base year, the columns of the DIRF layout. The user picks a
' base year and a value type, then moves between columns or picks one from a lookup. Each chosen
' column loads its topic rows into a grid, and the verbas of a topic fill the tgrVerbas grid.
' Lookups work through shared glb* globals: the caller fills the title, table, fields and SQL,
' calls supConsultaTabela or ConsultaTabela, and reads the chosen key back from glbItemSelect.
' Module-level recordsets are opened in one step and closed in the caller once the grid is built.
Option Strict Off
Option Explicit On

Imports VBLibrary.VBRUN
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Class clrParametrizacaoDirf
    Inherits SUControlador

    Dim locPrimeiraVez As Short
    Dim locRegistroExiste As Short
    Dim locAnoBaseGravado As Short
    Dim locAnoBase As Short
    Dim x As Short
    Dim LoccdEmpresa As Short
    Dim LoccdEmpresaOutra As Short
    ''' <summary>
    ''' Reset to 0 by AbreBancoOutrasEmpresas and set to True there when access to the other company
    ''' must be refused; as a Short, True is stored as -1.
    ''' </summary>
    Dim locErroAcesso As Short
    Dim LocnrColunaAnt As Short
    Dim loccdCampo As Short

    Dim LocInIncluir As Short
    ''' <summary>
    ''' Shared between the navigation and lookup handlers, each of which opens it through
    ''' supCreateRecordset and closes it before returning.
    ''' </summary>
    Dim snpDirfColuna As DAORecordset


    Dim snpCampoBaseDados As DAORecordset
    Dim SnpDirfColunaTopico As DAORecordset
    Dim snpVerba As DAORecordset

    Dim LocDataBaseEmpresaDestino As DAODatabase
    Dim LocDataBaseEmpresadestinoODBC As DAODatabase
    Dim locTabItens() As String
    Dim locTabelaEmpresa() As typQualquer
    Dim LocTabelaTopico() As typQualquer
    ''' <summary>
    ''' Filled by CarregaVerbas from index 1 upward; slot 0 is never written, so the upper bound
    ''' equals the number of verbas loaded.
    ''' </summary>
    Dim LocTabelaVerba() As typQualquer
    Dim locFormatoDestino As Short
    Dim locCdEmpresaAgrupa As Short
    Dim loccdTopico As Short
    Dim locsubcdTopico As Short
    Dim locRelatorio As Short

    Public WithEvents mskdtAnoBase As SUControls.ISUMask
    Public WithEvents tgrVerbas As SUControls.ISUGrid
    Public WithEvents cboTipoValor As SUControls.ISUComboBox
    Public WithEvents cmdProximaColuna As SUControls.ISUCommandButton
    Public WithEvents cmdColunaAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdUltimaColuna As SUControls.ISUCommandButton
    Public WithEvents Label7 As SUControls.ISULabel
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents txtnrColuna As SUControls.ISUMask
    Public WithEvents txtdsColuna As SUControls.ISUMask
    Public WithEvents mskcdEtiqueta As SUControls.ISUMask
    Public WithEvents mskCdFormatacao As SUControls.ISUMask

    ''' <summary>
    ''' Checks whether the company in LoccdEmpresaOutra has a database and, if so, whether
    ''' LoccdEmpresa is grouped under it, setting locErroAcesso when the process must be refused.
    ''' </summary>
    Private Sub AbreBancoOutrasEmpresas()
        Dim sql As String

        sql = ""
        locErroAcesso = 0

        Err().Number = 0
        On Error Resume Next

        ' Builds a folder from the database path, adding a backslash only when it is missing, plus
        ' the company code padded to four digits: path Dados and company 12 give Dados\0012.
        ChDir(glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & Format6(LoccdEmpresa, "0000", 0, 0))

        glbItemSelect = TraduzBancoDadosINI(LoccdEmpresaOutra, "")

        ' Verifica se o Banco existe
        sql = "Select * from master.dbo.sysdatabases where upper(name) = '" & UCase(Replace(CStr(glbItemSelect), "'", "''")) & "'"

        ' The name is uppercased and its quotes doubled so it matches upper(name) in the server's
        ' sysdatabases catalog; no row means the database does not exist.
        glbSnapShot = glbDataBaseODBC.OpenRecordset(sql, 64, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot, Nothing)

        If glbSnapShot.EOF Then
            glbSnapShot.Close()

            ' When the database is missing, the routine leaves with locErroAcesso still 0, so a
            ' missing company is not treated as a block.
            If Not IsNothing(LocDataBaseEmpresaDestino) Then
                LocDataBaseEmpresaDestino.Close()
            End If

            Exit Sub

        End If

        glbSnapShot.Close()

        If supAbreBancoDadosODBC(RetornaConnStringParaBancoDados(CStr(glbItemSelect)), "ODBC", LocDataBaseEmpresadestinoODBC) = False Then
            Exit Sub
        End If


        LocDataBaseEmpresadestinoODBC.QueryTimeout = 0

        ' Verifica se o processo da emrpesa esta sendo controlado pela empresa agrupadora
        If RetornaVersao() <> 5220100 Then
            supSMsgBox("Versão da Empresa " & Format6(LoccdEmpresa, "000", 0, 0) & " é diferente da empresa Agrupadora!", vbExclamation)
            locErroAcesso = True
            Exit Sub
        End If

        sql = "select * from EmpresaAgrupadaDirf where dtAnoBase =" & Val(mskdtAnoBase.Text)

        If Not supCreateRecordset(sql, 0, LocDataBaseEmpresaDestino, LocDataBaseEmpresadestinoODBC, TipoRecordset.snapShot, glbPlataforma) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If


        ' The loop reads the shared glbSnapShot. A row naming LoccdEmpresa as a grouped company,
        ' with InEmpresaAgrupadora false, means the other company controls this process, so the
        ' routine stops there.
        Do While Not glbSnapShot.EOF
            If glbSnapShot("cdempresaAgrupada").Value = LoccdEmpresa And Not glbSnapShot("InEmpresaAgrupadora").Value Then
                supSMsgBox("Processo bloqueado porque a empresa está agrupada na " & LTrim(CStr(LoccdEmpresaOutra)) & ". O processo é controlado e efetuado lá.", vbCritical)
                locErroAcesso = True
                glbSnapShot.Close()
                Exit Sub
            End If
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        ' Fechando os banco da empresa 2
        If glbPlataforma <> 1 Then
            LocDataBaseEmpresadestinoODBC.Close()
        Else
            LocDataBaseEmpresaDestino.Close()
        End If

    End Sub

    ''' <summary>
    ''' Fills tgrVerbas with the verbas of the current base year, topic and subtopic, in verba-code
    ''' order.
    ''' </summary>
    Private Sub CarregaVerbas()
        Dim sql As String
        Dim Registro As String

        sql = "SELECT * FROM DirfVerbaTopico "
        sql = sql & " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text)
        sql = sql & " AND   cdTopico =" & loccdTopico
        sql = sql & " AND   cdSubTopico =" & locsubcdTopico

        sql = sql & " ORDER BY cdverba "

        ' When the query cannot be opened, the routine returns before the table and grid are
        ' reset, so the grid keeps its earlier rows.
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, snpVerba) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        ReDim LocTabelaVerba(0)
        tgrVerbas.Rows = 0

        If Not snpVerba.EOF Then
            While Not snpVerba.EOF
                ReDim Preserve LocTabelaVerba(VB6ArrayMethods.UBound6(LocTabelaVerba, 1) + 1)

                Registro = Procuraverba(snpVerba("cdVerba").Value, " ")

                ' Carrega o Grid
                LocTabelaVerba(VB6ArrayMethods.UBound6(LocTabelaVerba, 1)).campo1 = Format6(snpVerba("cdVerba").Value, "0000", 0, 0) & " " & Mid(Registro, 1, 30) & Space(30 - Len6(Mid(Registro, 1, 30)))
                ' A null operation is shown as a plus sign.
                LocTabelaVerba(VB6ArrayMethods.UBound6(LocTabelaVerba, 1)).campo2 = If(IsNull(snpVerba("inOperacao").Value), "+", snpVerba("inOperacao").Value)

                snpVerba.MoveNext()
            End While
        End If

        snpVerba.Close()
        ' Because slot 0 is unused, the upper bound is the row count: three verbas give Rows 3,
        ' and the grid is positioned on the last row.
        tgrVerbas.Rows = VB6ArrayMethods.UBound6(LocTabelaVerba, 1)
        tgrVerbas.RowIndex = VB6ArrayMethods.UBound6(LocTabelaVerba, 1)
        tgrVerbas.Refresh(0)
    End Sub

    Public Sub cboTipoValor_Leave()
        Try
            ' Leaving toward a navigation button skips validation, so the user can still move
            ' between columns without a valid value type.
            If Form.ActiveControl6 Is cmdProximaColuna Then Exit Sub
            If Form.ActiveControl6 Is cmdColunaAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimaColuna Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiraColuna Then Exit Sub
            If Not supValidaCampo(cboTipoValor) Then Exit Sub

            ' Once the value type is valid, it is locked so that later column work stays on that
            ' type.
            cboTipoValor.Enabled = False
            Label7.Enabled = False

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ' ##ModelId=3A5F8B44020C
    Public Sub sbbButtonBar_OutrosEventos(parEvento As String)

        Try
            Dim LocEvento As String
            LocEvento = parEvento

            ' Only the Instalação event is handled; any other event name does nothing.
            Select Case LocEvento
                Case "Instalação"
                    ' copia a parametrização do ano da dirf entre empresas
                    cmdCopia_Click()
            End Select

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), True), vbCritical)
        End Try

    End Sub

    ' ##ModelId=3A5F8B440214
    Public Sub cmdColunaAnterior_Click()

        Try
            ' The handler acts only when the button itself holds focus, so calls made while focus
            ' is elsewhere do nothing.
            If Form.ActiveControl6 IsNot cmdColunaAnterior Then Exit Sub

            Screen6.MousePointer = MousePointerConstants.vbHourglass

            'Traz a coluna anterior, o DIRF tem um tratamento especial, não é da pra usar a rotina geral
            If Not supCreateRecordset("SELECT TOP 1 * FROM DirfColuna " _
                                & " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) _
                                & " AND   cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2) _
                                & " AND   NrColuna < " & Val(txtnrColuna.Text) _
                                & " ORDER BY dtAnoBase, cdTipoValor, nrColuna DESC", 0,
                                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, snpDirfColuna) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' When there is no earlier column, the fields are left as they are.
            If snpDirfColuna.EOF Then
                snpDirfColuna.Close()
                cmdColunaAnterior.Enabled = True
            Else
                loccdCampo = snpDirfColuna("cdCampo").Value
                txtnrColuna.Text = snpDirfColuna("nrColuna").Value
                txtdsColuna.Text = snpDirfColuna("dsColuna").Value

                snpDirfColuna.Close()

                ' LeituraDirfColunaTopico runs before MontaGrid, and SnpDirfColunaTopico is closed
                ' only after MontaGrid, so the grid is built while that recordset is still open.
                LeituraDirfColunaTopico()

                MontaGrid()

                SnpDirfColunaTopico.Close()

                sbbButtonBar.Buttons("Grava").Enabled = True

                txtnrColuna.Enabled = False
                cboTipoValor.Enabled = False
                Label7.Enabled = False


            End If

            Exit Sub

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            Screen6.MousePointer = MousePointerConstants.vbDefault
        End Try
    End Sub


    ' ##ModelId=3A5F8B44023F
    Public Sub txtnrColuna_ButtonClick()

        Try
            ' Sets the shared lookup globals, which supConsultaTabela reads. The list is limited
            ' to the columns of the current base year and value type.
            glbTituloConsulta = "Colunas da Dirf"
            glbNomeTabela = "DirfColuna"
            glbCampo = "[nrColuna][dsColuna]"
            glbNomeColunas = "[Coluna] [Descrição]"
            glbRetorno = "nrColuna"

            glbSQL = "SELECT * FROM DirfColuna"
            glbSQL = glbSQL & " WHERE dtAnoBase = " & Val(mskdtAnoBase.Text)
            glbSQL = glbSQL & " AND   cdTipoValor =" & If(cboTipoValor.ListIndex = 0, 1, 2)

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means the lookup was closed without a choice, and focus goes
            ' back to the column field if it can still be edited.
            If glbItemSelect <> "" Then
                txtnrColuna.Text = glbItemSelect

                If Not supCreateRecordset("SELECT * FROM CampoBaseDadosDirf WHERE cdCampo = " & loccdCampo, 0,
                        glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, snpCampoBaseDados) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                'Traz o Nome do Campo
                If Not supCreateRecordset("SELECT TOP 1 DsColuna FROM DirfColuna " _
                           & " WHERE dtAnoBase =" & Val(mskdtAnoBase.Text) _
                           & " AND cdTipoValor = " & If(cboTipoValor.ListIndex = 0, 1, 2) _
                           & " AND nrColuna =" & Val(txtnrColuna.Text), 0,
                                   glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snapShot, glbPlataforma, snpDirfColuna) Then
                    Screen6.MousePointer = MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If Not snpDirfColuna.EOF Then
                    txtdsColuna.Text = snpDirfColuna("dsColuna").Value
                End If
                snpDirfColuna.Close()

                snpCampoBaseDados.Close()

                LeituraDirfColunaTopico()

                MontaGrid()

                SnpDirfColunaTopico.Close()

                ' After a column is chosen, saving is enabled and the column number is locked.
                sbbButtonBar.Buttons("Grava").Enabled = True
                txtnrColuna.Enabled = False

            Else
                If txtnrColuna.Enabled Then supVoltaCampo(txtnrColuna)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub

    ' ##ModelId=3A5F8B460028
    Public Sub mskcdEtiqueta_ButtonClick()

        Try
            DoEvents6()

            ConsultaTabela("Etiqueta", "")

            supVoltaCampo(mskcdEtiqueta)

            If glbItemSelect <> "" Then
                mskcdEtiqueta.Text = glbItemSelect
                ' glbItemSelect is reset to null so that a later lookup does not reuse this
                ' choice, and a Tab keystroke moves focus on as the user would.
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

    ' ##ModelId=3A5F8B460052
    Public Sub mskCdFormatacao_ButtonClick()

        Try
            DoEvents6()

            ' An empty database name and the company's ODBC connect string point the lookup at the
            ' current company's database.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            'Exibe a tela de consulta selecionando os registros
            glbTituloConsulta = "Formatação de Arquivos DIRF"
            glbNomeTabela = "FormatacaoDirf"
            glbCampo = "[cdFormatacao][DsFormatacao]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdFormatacao"

            glbSQL = "select * from FormatacaoDirf"
            ' Only formats of the type held in glbTipoFormatacao are listed.
            glbSQL = glbSQL & " where cdTipoFormatacao = " & glbTipoFormatacao

            supConsultaTabela("", Nothing)
            ' Focus goes back to the format field before the result is read, so it is restored
            ' even when nothing is chosen.
            supVoltaCampo(mskCdFormatacao)

            If glbItemSelect <> "" Then
                mskCdFormatacao.Text = glbItemSelect
                glbItemSelect = VB6VariantMethods.Null6
                SendKeys("{TAB}", False)
            End If
        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try
    End Sub

#Region "Instalação"

    Private Sub cmdCopia_Click()

    End Sub


#End Region

End Class
