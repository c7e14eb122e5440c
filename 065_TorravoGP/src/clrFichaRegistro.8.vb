' Form controller logic for an employee registration sheet that switches between a collective mode
' and an individual mode, clearing and enabling or disabling the input fields and toolbar buttons
' to match. Small lookup helpers query GrauDependencia, Escala and Foto and turn codes into
' display text. DadosDoFuncionario reads employee fields from the selection control in individual
' mode and from the shared glbSnpFuncionario recordset otherwise. Once the selection control
' finishes a selection, Leitura runs.
Option Strict Off
Option Explicit On
Partial Public Class clrFichaRegistro
	Inherits SULibrary.SUControlador
    Dim dadosSelecaoFuncionario As New Seleciona
	
	Private glfCdLotacao As String = ""

    ''' <summary>
    ''' If the person has no Foto row yet, one is inserted holding only cdPessoa.
    ''' </summary>
    Private Sub MostraFoto(PcdPessoa As Object)

        Dim lrsRs As VBLibrary.DAORecordset

        'Verifica o número de rows de foto para 1
        If supCreateRecordset("SELECT * FROM Foto WHERE cdPessoa = " & PcdPessoa, MODULA_COMUM, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, clsSQLRecordsetTipo.snpForwardOnly, glbPlataforma, lrsRs) Then
            If lrsRs.EOF Then
                If Not supCreateRecordset(String.Format("INSERT INTO Foto (cdPessoa)
                        VALUES ({0})", PcdPessoa), MODULA_COMUM, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, clsSQLRecordsetTipo.snpAddNew, glbPlataforma, lrsRs) Then
                End If
            End If
        End If


    End Sub

	
	
	Sub optColetiva_Click()
		
		On Error GoTo ErrorHandler
		
		sbbButtonBar.Buttons("Seleciona").Enabled = True
        sbbButtonBar.Buttons("Limpa").Enabled = False

		optGeralexp.Visible = True
		' Collective mode works without a single current person, so the code goes back to 0 and a
		' Foto row for 0 is ensured.
		glfCdpessoa = 0
		
		MostraFoto(0)
		
		TxtNmFuncionario.Clear()
		txtCdMatricula.Clear()
		mskSqContrato.Clear()
		mskNrFichaRegistro.Clear()
		txtDados.Clear()
		' The single-employee fields are disabled because in this mode data comes from the shared
		' recordset.
		TxtNmFuncionario.Enabled = False
		txtCdMatricula.Enabled = False
		mskSqContrato.Enabled = False
		mskNrFichaRegistro.Enabled = False
		txtDados.Enabled = False

        Exit Sub

ErrorHandler: 
		
		Call supTrataErro(Err, Nothing)
		
		Exit Sub
		
	End Sub
	
	
	
	
	
	
	Sub optIndividual_Click()
		
		On Error GoTo ErrorHandler
		
		sbbButtonBar.Buttons("Seleciona").Enabled = False
		sbbButtonBar.Buttons("Limpa").Enabled = True
		sbbButtonBar.Buttons("Exporta").Enabled = True
		TxtNmFuncionario.Clear()
		txtCdMatricula.Clear()
		mskSqContrato.Clear()
		mskNrFichaRegistro.Clear()
		txtDados.Clear()
		TxtNmFuncionario.Enabled = True
		txtCdMatricula.Enabled = True
		' The record sheet number stays disabled here. mskSqContrato is cleared, but its Enabled
		' state is left as it was.
		mskNrFichaRegistro.Enabled = False
		txtDados.Enabled = True
		Call supVoltaCampo(TxtNmFuncionario)
		
		Exit Sub
ErrorHandler: 
		
		Call supTrataErro(Err, Nothing)
		
		Exit Sub
		
	End Sub
	
	Private Function ProcuraGrauDependencia(ByVal parGrauDependencia As Object) As String
		
		On Error GoTo ErrorHandler
        Dim lrs As VBLibrary.DAORecordset
		
		' If the query cannot be opened, the function exits with its default result of Nothing. An
		' unknown code gives an empty string instead.
		If Not supCreateRecordset(String.Format("SELECT dsGrauDependencia FROM GrauDependencia WHERE cdGrauDependencia = {0}", parGrauDependencia), MODULA_COMUM, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, clsSQLRecordsetTipo.snpForwardOnly, glbPlataforma, lrs) Then Exit Function
		If Not lrs.EOF Then
			ProcuraGrauDependencia = lrs("DsGrauDependencia").Value
		Else
			ProcuraGrauDependencia = ""
		End If
		
		Exit Function
ErrorHandler: 
		
		Call supTrataErro(Err, Nothing)
		
		Exit Function
		
	End Function
	
    Sub txtDados_KeyPress(ByRef KeyAscii As Short)

        On Error GoTo ErrorHandler

        ' Setting KeyAscii to 0 discards every typed character, so the field stays enabled but
        ' cannot be edited from the keyboard.
        KeyAscii = 0

        Exit Sub

ErrorHandler:

        Call supTrataErro(Err, Nothing)

        Exit Sub

    End Sub


    Private Function VerificaEscala(PEscala As Object) As String

        On Error GoTo ErrorHandler
        Dim lrs As VBLibrary.DAORecordset

        If Not supCreateRecordset(String.Format("SELECT * FROM Escala WHERE cdEscala = {0}", PEscala), MODULA_COMUM, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, clsSQLRecordsetTipo.snpForwardOnly, glbPlataforma, lrs) Then Exit Function

        If Not lrs.EOF Then
            ' For example, code 5 with description "Administrativo" gives "005 - Administra Horas
            ' Mens/Sem: " followed by the EscalaMensalSemanal text, because Mid keeps only the
            ' first 10 characters.
            VerificaEscala = VBLibrary.VB6Methods.Format6(lrs("cdEscala").Value, "000", 0, 0) & " - " & Mid(lrs("DsEscala").Value, 1, 10) _
                & " Horas Mens/Sem: " & EscalaMensalSemanal(lrs("DsConteudo").Value, lrs("NrDias").Value)
        Else
            ' A missing scale yields a single space, not an empty string.
            VerificaEscala = " "
        End If
        Exit Function

ErrorHandler:

        Call supTrataErro(Err, Nothing)
        Exit Function

    End Function

    Private Function VerificaRemuneracao(ByVal PRemuneracao As Object) As String
        ' Option Strict Off allows this late-bound comparison of an Object against a String. Any
        ' code other than M, S or Q returns Nothing.
        If PRemuneracao = "M" Then
            Return "Mensal"
        ElseIf PRemuneracao = "S" Then
            Return "Semanal"
        ElseIf PRemuneracao = "Q" Then
            Return "Quinzenal"
        End If

        Return Nothing
    End Function

    Public Sub SelecaoFuncionario_AposSelecao(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Call Leitura()
    End Sub

    Private Function DadosDoFuncionario(parCampo As String) As Object
        If optIndividual.Checked Then
            DadosDoFuncionario = SelecaoFuncionario.InformacaoDoFuncionario(parCampo)
        Else
            ' This reads whatever record glbSnpFuncionario is currently on, so the caller must
            ' position it first.
            DadosDoFuncionario = glbSnpFuncionario(parCampo).Value
        End If
    End Function

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' WithEvents lets this class handle these buttons' events through Handles clauses.
    ''' </summary>
    Public WithEvents cmdCancelexporta As SUControls.ISUCommandButton
    Public WithEvents cmdOkexporta As SUControls.ISUCommandButton
End Class
