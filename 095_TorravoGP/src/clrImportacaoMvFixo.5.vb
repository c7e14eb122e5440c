' Provides a lookup, deletion and backward navigation for import file formatting records, meaning
' ImportacaoOrigemMF rows with cdTabela = 1, plus a lookup of import sequences. The methods talk
' to shared helpers only through globals. They set glbSQL, the table, column and return lists and
' the connection globals, then call supConsultaTabela or supCreateRecordset, and read the outcome
' from glbItemSelect or a recordset. Whenever a method sets the connection itself, glbPlataforma 1
' selects the database by name and any other value selects the ODBC connect string. Deletion
' removes the child field rows before the parent formatting row inside one transaction.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Partial Public Class clrImportacaoMvFixo
    Inherits SUControlador

#Region "Controles"
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents mskcdFormatacao As SUControls.ISUMask

    Public WithEvents cmdFormatacaoAnterior As SUControls.ISUCommandButton
#End Region

    ''' <summary>
    ''' Opens a lookup of formatting codes; the chosen code comes back through glbItemSelect, which
    ''' stays empty when nothing is picked.
    ''' </summary>
    Public Sub mskcdFormatacao_ButtonClick()

        Try

            glbTituloConsulta = "Formatação de Arquivo Importação"
            glbNomeTabela = "ImportacaoOrigemMF"
            glbNomeColunas = "[Código] [Descrição]"
            glbCampo = "[CdFormatacao] [DsFormatacao]"
            glbRetorno = "CdFormatacao"
            glbSQL = "Select * from ImportacaoOrigemMF where cdTabela = 1"

            ' Exactly one of glbConnect and glbNomeDatabase is filled, so the lookup reads from a
            ' single source.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            Call supConsultaTabela("", Nothing)

            ' On a selection the code is written to the field and a TAB keystroke moves focus on
            ' as if the user had left the field; otherwise focus just returns to the field.
            If glbItemSelect <> vbNullString Then
                mskcdFormatacao.Text = glbItemSelect
                Call supVoltaCampo(mskcdFormatacao)
                Call SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo(mskcdFormatacao)
            End If
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' A first query decides whether any employee with a null dtRescisao uses a schedule flagged
    ''' inDataPonto or inMesAntFalta = -1. If one does, the sequence lookup also includes imports
    ''' from one month before glbDtRef.
    ''' </summary>
    Private Sub cmdConsultaSequencia_Click()

        Dim iuVez As Short

        Try

            glbSQL = "Select top 1 Escala.* from Escala,Funcionario"
            glbSQL = glbSQL & " where (inDataPonto = -1 Or inMesAntFalta = -1)"
            glbSQL = glbSQL & " and Funcionario.cdEscalaTrabalho = Escala.cdEscala"
            glbSQL = glbSQL & " and dtRescisao is null"

            Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.TIPO_SNAPSHOTRECORDSET, glbPlataforma)

            ' -1 is the VB True value, so iuVez works as a flag that stays 0 when no row matches.
            If Not glbSnapShot.EOF Then iuVez = -1

            ' Only the EOF state of this snapshot is needed, so it is closed before the lookup
            ' starts.
            glbSnapShot.Close()

            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Controle de Importação Movimento"
            glbNomeTabela = "SequenciaImportacao"
            glbCampo = "[nrSequencia] [dsSequencia] [dsTipoCalculo] [sqHabilitacao] [DtImportacao]"
            glbTamanhoColunas = "10 30 20 4 12"
            glbNomeColunas = "[Sequência] [Descrição] [Tipo Cálculo] [Seq.] [Data]"
            glbRetorno = "NrSequencia tpCalculo SqHabilitacao dtImportacao"
            glbSQL = "SELECT nrSequencia, dsSequencia, dsTipoCalculo, sqHabilitacao, tpCalculo, dtImportacao FROM SequenciaImportacao, TipoCalculo "
            ' The date goes between # delimiters in mm/dd/yyyy order, and the test is equality, so
            ' only imports dated exactly glbDtRef match.
            glbSQL = glbSQL & " where (dtImportacao =#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"

            If iuVez <> 0 Then
                ' DateAdd with "m" and -1 moves back one month and keeps the day where it can; a
                ' day 31 becomes the last day of the previous month.
                glbSQL = glbSQL & " or dtImportacao =#" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("m", -1, glbDtRef), "mm/dd/yyyy", 0, 0) & "#"
            End If

            glbSQL = glbSQL & ")"
            glbSQL = glbSQL & " and (TipoCalculo.cdTipoCalculo = SequenciaImportacao.TpCalculo"
            ' Rows with TpCalculo 10 pass the filter even without a matching TipoCalculo code.
            glbSQL = glbSQL & " or SequenciaImportacao.TpCalculo = 10)"
            ' Desc applies only to nrSequencia; the other sort keys stay ascending.
            glbSQL = glbSQL & " order by dtImportacao,tpCalculo,sqHabilitacao,nrSequencia Desc"

            Call supConsultaTabela("", Nothing)
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()

        On Error GoTo ErrorHandler

        ' Code 36 asks a yes/no question, and answering No leaves before any check or database
        ' work.
        If supFMsgBox("confirma a exclusão? ", 36, 0) = vbNo Then Exit Sub

        If Trim(mskcdFormatacao.Text) = vbNullString Then
            Call supSMsgBox("Falta informar o Código da Formatação", 48)
            Call supVoltaCampo(mskcdFormatacao)
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Verifica se há autorização para excluir.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Exit Sub
        End If

        'Inicio de bloco da T.I.H. (Transaction)...
        Call supBeginTrans()

        glbSQL = "DELETE FROM ImportacaoOrigemCampoMF "
        ' Val turns non-numeric text into 0, so the statement always receives a number.
        glbSQL = glbSQL & " Where cdFormatacao = " & CStr(Val(mskcdFormatacao.Text))
        glbSQL = glbSQL & " and CdTabela = 1"

        ' supCreateRecordset runs the DELETE here, and a False return rolls back the transaction
        ' before the jump to the handler.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.TIPO_DYNASET, _
            glbPlataforma) Then
            Call supRollback()
            GoTo ErrorHandler
        End If

        ' The parent row is deleted after its field rows, so no field rows remain pointing at a
        ' removed formatting.
        glbSQL = "Delete * FROM ImportacaoOrigemMF "
        glbSQL = glbSQL & " Where cdFormatacao = " & CStr(Val(mskcdFormatacao.Text))
        glbSQL = glbSQL & " and CdTabela = 1"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
            TipoRecordset.TIPO_DYNASET, _
            glbPlataforma) Then
            Call supRollback()
            GoTo ErrorHandler
        End If

        'Fim de bloco da T.I.H. (Transaction)...
        Call supCommitTrans()

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        Call supLimpaForm(Form)

        Exit Sub

ErrorHandler:

        ' A result of 1 retries the failing statement with Resume, 2 clears the form and restores
        ' the cursor, and any other result just leaves.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Shows the nearest formatting code below the current one, because the query lists lower codes
    ''' in descending order.
    ''' </summary>
    Public Sub cmdFormatacaoAnterior_Click()

        Try

            cmdFormatacaoAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

            glbSQL = "SELECT * from ImportacaoOrigemMF WHERE cdTabela = 1 and CdFormatacao < " & CStr(Val(mskcdFormatacao.Text)) & " order by CdFormatacao Desc"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                TipoRecordset.TIPO_SNAPSHOTRECORDSET, _
                glbPlataforma, snpWork) Then
                Call supSMsgBox("Tabela Vazia", 48)
                Call supVoltaCampo(mskcdFormatacao)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' EOF means no lower code exists, so the button is re-enabled and focus returns to the
            ' field.
            If snpWork.EOF Then
                Call supSMsgBox("Tabela Vazia", 48)
                cmdFormatacaoAnterior.Enabled = True
                Call supVoltaCampo(mskcdFormatacao)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Blank text gives Val 0 in the query, so only codes below 0 are listed.
            If mskcdFormatacao.Text = vbNullString Then
                snpWork.MoveFirst()
            Else
                snpWork.MovePrevious()
            End If

            ' MovePrevious from the first row lands on BOF, and MoveFirst brings the cursor back
            ' to the nearest lower code.
            If snpWork.BOF Then
                snpWork.MoveFirst()
            End If

            mskcdFormatacao.Text = CStr(snpWork("cdFormatacao").Value)

            ' Loads the details for the newly shown code, and the result is kept in Y.
            Y = LeituraFormatacao()

            cmdFormatacaoAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
