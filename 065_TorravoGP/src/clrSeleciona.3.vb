Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary


Partial Public Class clrSeleciona
	Inherits SULibrary.SUControlador
    
    Public Sub mskcdOrganograma_ButtonClick()

        Try

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            'Base já definida no banco
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            'Configura e chama consulta
            glbTituloConsulta = "Organograma"
            glbNomeTabela = "Organograma"
            glbCampo = "[cdOrganograma][DsOrganograma]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdOrganograma"
            glbSQL = "Select * from Organograma "
            If Not dadosSelecaoFuncionario.inOrganogramaQuebra Then
                ' Without the break flag, codes 100 through 999 are left out of the list.
                glbSQL = glbSQL & " where cdOrganograma < 100 OR cdOrganograma > 999"
            Else
                If Not dadosSelecaoFuncionario.inMostraOrganogramaContabil Then
                    'Institui a restrição sobre o organograma Contábil
                    glbSQL = glbSQL & " where cdOrganograma not in(select distinct cdOrganogramaContabil from ICTipo,Lotacao"
                    ' CDate throws when the start date is empty or not a date, so the lookup never
                    ' opens and the error goes to supTrataErro. Only the year is used, as the
                    ' exercise year.
                    glbSQL = glbSQL & " where nrAnoExercicio =" & CStr(VB.Year(CDate(mskDtDe.Text)))
                    glbSQL = glbSQL & " and Lotacao.cdOrganograma = ICTipo.cdOrganogramaContabil"
                    glbSQL = glbSQL & " and cdDespesa > 0"
                    glbSQL = glbSQL & ")"
                End If
            End If
            ' Appended last so the ordering follows whichever where clause was built.
            glbSQL = glbSQL & " order by dsOrganograma"

            ' All glb settings above must be in place before this call.
            supConsultaTabela("", Nothing)

            'Verifica se houve retorno
            If glbItemSelect <> "" Then
                'Devolve para a tela do cadastro
                mskcdOrganograma.Text = glbItemSelect
                'Seleciona a descrição para o usuário
                mskcdOrganograma.Description = ProcuraOrganograma(mskcdOrganograma.Text)
            Else
                'Volta o cursor do mouse ao ser carregada a consulta e evita o erro
                'de travamento da tela quando há mais de uma consulta aberta
                supVoltaCampo(mskcdOrganograma)
                ' Reset here because Exit Sub skips the reset below.
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try
	
End Sub


End Class
