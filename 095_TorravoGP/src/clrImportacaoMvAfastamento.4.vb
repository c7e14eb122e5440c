' Handles three actions on an import screen against the company database, using the shared glb
' globals and sup helpers. The first builds a lookup over import sequences for the reference date,
' and widens it to the previous month when a query finds a matching active employee. The second
' deletes every field row and header row for the format code in mskcdFormatacao inside one
' transaction. The third moves to the nearest lower format code. supCreateRecordset returning True
' is treated as failure throughout.
Imports VB = Microsoft.VisualBasic
Imports SUColecoes
Imports SUArquivoTexto
Imports SUDialogs
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports System.Data.SqlClient
Imports System.Windows.Forms.Application

Partial Public Class clrImportacaoMvAfastamento
    Inherits SUControlador


    ''' <summary>
    ''' Its Menu is what the authorization check in sbbButtonBar_Exclui tests for the "Exclui"
    ''' action.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdFormatacaoAnterior As SUControls.ISUCommandButton


    Private Sub cmdConsultaSequencia_Click()
        ' Set to True (-1) when the first query finds a row, and then decides whether the previous
        ' month's imports are included.
        Dim S As Short

        Try
            glbSQL = "Select top 1 Escala.* from Escala,Funcionario"
            ' -1 is the value VB stores for True, so either flag qualifies, counting only
            ' employees with no termination date.
            glbSQL = glbSQL & " where (inDataPonto = -1 Or inMesAntFalta = -1)"
            glbSQL = glbSQL & " and Funcionario.cdEscalaTrabalho = Escala.cdEscala"
            glbSQL = glbSQL & " and dtRescisao is null"

            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            If Not glbSnapShot.EOF Then S = True

            glbSnapShot.Close()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""

            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Controle de Importação Movimento"

            glbNomeTabela = "SequenciaImportacao"

            ' The field list, widths and headers pair up by position for supConsultaTabela, and
            ' glbRetorno names the fields handed back on selection.
            glbCampo = "[nrSequencia] [dsSequencia] [dsTipoCalculo] [sqHabilitacao] [DtImportacao]"
            glbTamanhoColunas = "10 30 20 4 12"
            glbNomeColunas = "[Sequência] [Descrição] [Tipo Cálculo] [Seq.] [Data]"
            glbRetorno = "NrSequencia tpCalculo SqHabilitacao dtImportacao"

            glbSQL = "SELECT nrSequencia, dsSequencia, dsTipoCalculo, sqHabilitacao, tpCalculo, dtImportacao FROM SequenciaImportacao, TipoCalculo "
            ' Dates are written as #mm/dd/yyyy# literals, so for a reference in month 3 the
            ' optional clause below matches the same day in month 2.
            glbSQL = glbSQL & " where (dtImportacao =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
            If S Then
                glbSQL = glbSQL & " or dtImportacao =#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
            End If
            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " and (TipoCalculo.cdTipoCalculo = SequenciaImportacao.TpCalculo"
            ' Rows with TpCalculo 10 are kept whatever their join key.
            glbSQL = glbSQL & " or SequenciaImportacao.TpCalculo = 10)"
            ' Desc applies only to nrSequencia, and the other keys sort ascending.
            glbSQL = glbSQL & " order by dtImportacao,tpCalculo,sqHabilitacao,nrSequencia Desc"

            supConsultaTabela("", Nothing)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Sub sbbButtonBar_Exclui()
        On Error GoTo TrataErro

        If supFMsgBox("Confirma a exclusão? ", vbYesNo Or vbQuestion, 0) = vbNo Then
            Exit Sub
        End If

        If Trim(mskcdFormatacao.Text) = "" Then
            supSMsgBox("Falta informar o Código da Formatação.", vbExclamation + vbOKOnly)
            supVoltaCampo(Me.mskcdFormatacao)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Checked before the transaction opens, so a refusal changes nothing.
        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        supBeginTrans()

        glbSQL = "DELETE FROM ImportacaoOrigemCampoAfast "
        glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and CdTabela = 1"
        ' A True result means the delete failed, so the rollback leaves every row of this format
        ' in place.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        ' The header rows go after their field rows in the same transaction, and both deletes are
        ' limited to cdTabela 1.
        glbSQL = "Delete * FROM ImportacaoOrigemAfast "
        glbSQL = glbSQL & " Where cdFormatacao = " & Val(mskcdFormatacao.Text)
        glbSQL = glbSQL & " and CdTabela = 1"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If

        supCommitTrans()

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Me.Form)

        Exit Sub

TrataErro:
        ' supVerificaErro picks the recovery: 1 retries the failing statement, 2 clears the form
        ' and resets the pointer, and any other value just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    Sub cmdFormatacaoAnterior_Click()
        On Error GoTo TrataErro

        ' Disabled while the lookup runs so that repeated clicks cannot overlap.
        cmdFormatacaoAnterior.Enabled = False
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Only lower codes, highest first, so the first row is the nearest lower code. Val of
        ' empty text is 0.
        glbSQL = "SELECT * from ImportacaoOrigemAfast" & " " & _
                 "WHERE cdTabela = 1 and CdFormatacao < " & Val(mskcdFormatacao.Text) & " " & _
                 "order by CdFormatacao Desc"

        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            supSMsgBox("Tabela Vazia.", vbOKOnly + vbExclamation)
            supVoltaCampo(Me.mskcdFormatacao)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If snpWork.EOF Then
            supSMsgBox("Tabela Vazia.", vbOKOnly + vbExclamation)
            Me.cmdFormatacaoAnterior.Enabled = True
            Me.mskcdFormatacao.Enabled = True
            supVoltaCampo(Me.mskcdFormatacao)
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Both branches end on the first row, because MovePrevious from the first row reaches BOF
        ' and is sent back. For example, a current code of 15 with codes 3, 10 and 20 yields rows
        ' 10 and 3, and 10 is chosen.
        If mskcdFormatacao.Text = "" Then
            snpWork.MoveFirst()
        Else
            snpWork.MovePrevious()
        End If

        If snpWork.BOF Then
            snpWork.MoveFirst()
        End If

        ' The new code is placed in the field before LeituraFormatacao runs.
        mskcdFormatacao.Text = snpWork("cdFormatacao").Value
        Y = LeituraFormatacao()


        cmdFormatacaoAnterior.Enabled = True
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TrataErro:
        supTrataErro(Err, Nothing)
        Exit Sub
    End Sub


End Class
