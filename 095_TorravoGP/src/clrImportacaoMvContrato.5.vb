' Drives a screen for choosing, listing, deleting and stepping through import formattings kept in
' ImportacaoOrigemMC, along with their field rows in ImportacaoOrigemCampoMC. Each lookup sets the
' shared glb* globals (title, table, columns, returned fields, SQL, connection) and then calls
' supConsultaTabela. When the user picks a row, it comes back in glbItemSelect. Formatting queries
' limit themselves to cdTabela = 1. Deletion removes the field rows before the header row, in one
' transaction.
Option Strict Off

Imports SULibrary
Imports VBLibrary

Partial Public Class clrImportacaoMvContrato
    Inherits SUControlador

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdFormatacao As SUControls.ISUMask
    Public WithEvents cmdFormatacaoAnterior As SUControls.ISUCommandButton

    ''' <summary>
    ''' Every global has to be set before supConsultaTabela runs, because the lookup reads them.
    ''' glbRetorno makes the picked CdFormatacao the returned value. A pick fills the field and
    ''' sends TAB. A cancel only returns focus to the field.
    ''' </summary>
    Public Sub mskcdFormatacao_ButtonClick()
        Try

            glbTituloConsulta = "Formatação de Arquivo Importação"
            glbNomeTabela = "ImportacaoOrigemMC"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[CdFormatacao] [DsFormatacao]"
            glbRetorno = "CdFormatacao"
            glbSQL = "Select * from ImportacaoOrigemMC where cdTabela = 1"
            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskcdFormatacao.Text = glbItemSelect
                supVoltaCampo(mskcdFormatacao)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskcdFormatacao)
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch UnhandledError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub cmdConsultaSequencia_Click()
        Try
            ' The flag is set to True (-1) when at least one employee without a termination date
            ' has a scale with inDataPonto or inMesAntFalta equal to -1.
            Dim flNaoHaEscalaVariavel As Short
            supCreateRecordset("Select top 1 Escala.* from Escala,Funcionario" & _
                               " where (inDataPonto = -1 Or inMesAntFalta = -1)" & _
                               " and Funcionario.cdEscalaTrabalho = Escala.cdEscala" & _
                               " and dtRescisao is null", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma)

            If Not glbSnapShot.EOF Then
                flNaoHaEscalaVariavel = True
            End If

            ' The shared snapshot is closed before the lookup builds its own query.
            glbSnapShot.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Controle de Importação Movimento"
            glbNomeTabela = "SequenciaImportacao"
            glbCampo = "[nrSequencia] [dsSequencia] [dsTipoCalculo] [sqHabilitacao] [DtImportacao]"
            glbTamanhoColunas = "10 30 20 4 12"
            glbNomeColunas = "[Sequência] [Descrição] [Tipo Cálculo] [Seq.] [Data]"
            glbRetorno = "NrSequencia tpCalculo SqHabilitacao dtImportacao"
            glbSQL = "SELECT nrSequencia, dsSequencia, dsTipoCalculo, sqHabilitacao, tpCalculo, dtImportacao FROM SequenciaImportacao, TipoCalculo "
            ' Dates go into the SQL as #mm/dd/yyyy# literals. Only sequences imported on glbDtRef
            ' match, or on the same day one month earlier when the flag is set.
            glbSQL = glbSQL & " where (dtImportacao =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

            If flNaoHaEscalaVariavel Then
                glbSQL = glbSQL & " or dtImportacao =#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
            End If

            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " and (TipoCalculo.cdTipoCalculo = SequenciaImportacao.TpCalculo"
            ' Rows with TpCalculo 10 pass even when no TipoCalculo row matches their type.
            glbSQL = glbSQL & " or SequenciaImportacao.TpCalculo = 10)"
            glbSQL = glbSQL & " order by dtImportacao,tpCalculo,sqHabilitacao,nrSequencia Desc"
            supConsultaTabela("", Nothing)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch UnhandledError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation first; 36 is vbYesNo plus vbQuestion. After that it checks the code
    ''' and then the user's "Exclui" permission, and only then touches any data.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Erro_btnExclui
        If supFMsgBox("confirma a exclusão? ", 36, 0) = vbNo Then Exit Sub
        If Trim(mskcdFormatacao.Text) = "" Then
            supSMsgBox("Falta informar o Código da Formatação", vbExclamation)
            supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub

        ' Field rows are deleted before their formatting header, in the same transaction. A
        ' failure in either delete rolls both back.
        supBeginTrans()
        Dim sql As String = "DELETE FROM ImportacaoOrigemCampoMC "
        ' Val turns non-numeric text into 0.
        sql = sql & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        sql = sql & " and CdTabela = 1"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ReadWrite, glbPlataforma) Then
            supRollback()
            GoTo Erro_btnExclui
        End If

        sql = "Delete * FROM ImportacaoOrigemMC "
        sql = sql & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        sql = sql & " and CdTabela = 1"
        If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ReadWrite, glbPlataforma) Then
            supRollback()
            GoTo Erro_btnExclui
        End If

        supCommitTrans()
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Form)
        Exit Sub
' A result of 1 from supVerificaErro retries the failing statement with Resume. A result of 2
' clears the form and restores the pointer.
Erro_btnExclui:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' The button is disabled while it works, so repeated clicks cannot start the query again. It
    ''' is re-enabled on the EOF path and on success.
    ''' </summary>
    Public Sub cmdFormatacaoAnterior_Click()
        Try

            cmdFormatacaoAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Descending order puts the nearest lower code first. For example, with current code 5
            ' and stored codes 1, 3 and 4, the first row is 4. An empty field gives Val = 0, so
            ' only codes below 0 qualify.
            If Not supCreateRecordset("SELECT * from ImportacaoOrigemMC WHERE cdTabela = 1 and CdFormatacao < " & Val(mskcdFormatacao.Text) & " order by CdFormatacao Desc", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpWork) Then
                supSMsgBox("Tabela Vazia", vbExclamation)
                supVoltaCampo(mskcdFormatacao)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpWork.EOF Then
                supSMsgBox("Tabela Vazia", vbExclamation)
                cmdFormatacaoAnterior.Enabled = True
                supVoltaCampo(mskcdFormatacao)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdFormatacao.Text = "" Then
                snpWork.MoveFirst()
            Else
                ' Moving back from the first row reaches BOF, so the check below returns to the
                ' first row. In the example above, MovePrevious hits BOF and MoveFirst lands on 4.
                snpWork.MovePrevious()
            End If

            If snpWork.BOF Then
                snpWork.MoveFirst()
            End If

            mskcdFormatacao.Text = snpWork("cdFormatacao").Value
            ' Loads the rest of the screen for the code that was just shown.
            Y = LeituraFormatacao()
            cmdFormatacaoAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch UnhandledError As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
