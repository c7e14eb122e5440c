' Drives a prior-service-time screen where the nature combo selects person mode (index 0) or
' matricula/contract mode (index 1). Entering the combo records its index, so leaving it reruns
' validaRegra only on a real change; it then protects or unprotects inputs and moves focus. The
' lookup button fills the shared glb* lookup settings for the current mode, runs supConsultaTabela
' and hands the chosen row to SelecaoFuncionario. Contract history rows are rewritten in a fixed
' order: read into ArrayWork, renumbered against LocHistoricoTempoServico, deleted and reinserted.
' SQL text and results pass through shared globals such as glbSQL, glbCdPessoa and glbSnapShot.
Imports System.Math
Imports GP.DAO
Imports GP.Dominio
Imports GP.Comum
Imports Torravo.Componentes
Imports Torravo.GP.TempoServicoAnterior
Imports SULibrary
Imports VBLibrary

Partial Public Class clrTempoAnterior
    Inherits SUControlador

    ''' <summary>
    ''' Class-level loop counters used by the nested loops in subAtualizaHistoricoTempoServicoContr,
    ''' so any caller looping over these same fields would see them change.
    ''' </summary>
    Private locContador As Short
    Private LocContador1 As Short
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' Screen-side history rows read from index 1 upward: campo1 is compared with a row's dtDe,
    ''' campo16 with its old nrSequencia, and campo15 supplies the replacement sequence, so this
    ''' must be filled before the contract history is rewritten.
    ''' </summary>
    Private LocHistoricoTempoServico() As typQualquer
    Private ArrayHistoricoAnterior() As typQualquer
    Private ArrayAnterior() As typQualquer
    ''' <summary>
    ''' Scratch copy of the person's HistoricoTempoServicoContr rows; filling starts at index 1, so
    ''' element 0 is left empty.
    ''' </summary>
    Private ArrayWork() As typQualquer
    Private locColuna As Short
    Private locClass As Short
    Private locColunaAnt As Short
    Private locColunaF As Short
    Private locColunaFocu As Short
    ''' <summary>
    ''' Combo index captured on entry so cboNatureza_Leave can tell whether the nature really
    ''' changed.
    ''' </summary>
    Private naturezaAnterior As Short
    ''' <summary>
    ''' When True, person mode also shows the occurrence and company columns.
    ''' </summary>
    Private locIpreville As Boolean
    Private Loccdpessoa As Double
    Private locLinhaAtual As Short
    Private contCodFaixaTempo As clsContainer

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents msknrInscricao As SUControls.ISUMask
    Public WithEvents cboNatureza As SUControls.ISUComboBox
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents trgTempoServico As SUControls.ISUGrid
    Public WithEvents txtNmFuncionario As SUControls.ISUMask
    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton

    ''' <summary>
    ''' Sets the inscription mask for CNPJ, CPF or CEI (any other type keeps the current mask),
    ''' loads the cleaned value into the control and returns the control's formatted text.
    ''' </summary>
    Private Function funFormataCPFCNPJCEI(ByVal parTipo As String, ByVal parValor As String) As String

        Select Case parTipo
            Case "CNPJ"
                msknrInscricao.Mask = "00.000.000/0000-00"
            Case "CPF"
                msknrInscricao.Mask = "000.000.000-00"
            Case "CEI"
                msknrInscricao.Mask = "00000000000000"
        End Select

        ' The input is cleaned by LimpaDados in mode 2 and turned into a number by Val; the mask
        ' chosen above then supplies the punctuation.
        msknrInscricao.Text = Val(LimpaDados(parValor, 2))
        funFormataCPFCNPJCEI = msknrInscricao.FormattedText

    End Function

    ''' <summary>
    ''' Rewrites every HistoricoTempoServicoContr row for glbCdPessoa so that its nrSequencia
    ''' follows the numbering held in LocHistoricoTempoServico. Any failed statement calls
    ''' supRollback and stops, so a partial delete or insert is undone rather than left in place.
    ''' </summary>
    Private Sub subAtualizaHistoricoTempoServicoContr()
        glbSQL = "Select * from HistoricoTempoServicoContr "
        glbSQL = glbSQL & " where HistoricoTempoServicoContr.cdPessoa = " & glbCdPessoa
        Dim rs As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, rs) Then
            supRollback()
            Exit Sub
        End If

        ' Sized by RecordCount and filled from 1, so for 3 rows the array spans 0..3 and slots
        ' 1..3 hold the data.
        ReDim ArrayWork(rs.RecordCount)
        locContador = 1
        Do While Not rs.EOF
            ArrayWork(locContador).campo1 = rs!nrSequencia.Value
            ArrayWork(locContador).campo2 = rs!cdPessoa.Value
            ArrayWork(locContador).campo3 = rs!cdMatricula.Value
            ArrayWork(locContador).campo4 = rs!sqContrato.Value
            ArrayWork(locContador).campo5 = rs!dtDe.Value
            ArrayWork(locContador).campo6 = rs!dtAte.Value
            ArrayWork(locContador).campo7 = rs!inFaixaTempo.Value
            ArrayWork(locContador).campo8 = rs!inTempoServico.Value
            ' A null day count is stored as 0 so that the INSERT below always writes a number.
            ArrayWork(locContador).campo9 = If(IsNull(rs!NrDias.Value), 0, rs!NrDias.Value)
            ArrayWork(locContador).campo10 = rs!inRemocao.Value
            ArrayWork(locContador).campo11 = rs!tpMovimento.Value
            ' The boolean flag is kept as the text "1" or "0" so it can go straight into the
            ' INSERT.
            ArrayWork(locContador).campo12 = If(CBool(rs!inCalculoAtuarial.Value), "1", "0")
            locContador += 1
            rs.MoveNext()
        Loop
        rs.Close()

        ' For each work row, the first screen row with the same old sequence (campo16) and a
        ' matching start date supplies the new sequence (campo15). A work row dated 01/01/1900
        ' also matches a screen row whose date is blank. Work rows with no match keep their
        ' original nrSequencia.
        For LocContador1 = 1 To VB6ArrayMethods.UBound6(ArrayWork, 1)
            For locContador = 1 To VB6ArrayMethods.UBound6(LocHistoricoTempoServico, 1)
                If ArrayWork(LocContador1).campo5 = "01/01/1900" And LocHistoricoTempoServico(locContador).campo1 = "" And LocHistoricoTempoServico(locContador).campo16 = ArrayWork(LocContador1).campo1 Then
                    ArrayWork(LocContador1).campo1 = LocHistoricoTempoServico(locContador).campo15
                    Exit For
                Else
                    If LocHistoricoTempoServico(locContador).campo1 = ArrayWork(LocContador1).campo5 And LocHistoricoTempoServico(locContador).campo16 = ArrayWork(LocContador1).campo1 Then
                        ArrayWork(LocContador1).campo1 = LocHistoricoTempoServico(locContador).campo15
                        Exit For
                    End If
                End If
            Next locContador
        Next LocContador1

        ' All of the person's rows are removed and rebuilt from ArrayWork, so ArrayWork must hold
        ' the full set read above.
        glbSQL = "DELETE FROM HistoricoTempoServicoContr "
        glbSQL = glbSQL & " WHERE HistoricoTempoServicoContr.cdPessoa = " & glbCdPessoa
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma, rs) Then
            supRollback()
            Exit Sub
        End If

        For locContador = 1 To VB6ArrayMethods.UBound6(ArrayWork, 1)
            glbSQL = "INSERT INTO HistoricoTempoServicoContr"
            glbSQL = glbSQL & " (nrSequencia,cdPessoa,cdMatricula,sqContrato,dtDe,dtAte,inFaixaTempo,inTempoServico,inRemocao,nrDias,tpMovimento,inCalculoAtuarial) "
            glbSQL = glbSQL & " VALUES ("
            glbSQL = glbSQL & Val(ArrayWork(locContador).campo1) & ","
            glbSQL = glbSQL & CDbl(ArrayWork(locContador).campo2) & ","
            glbSQL = glbSQL & Val(ArrayWork(locContador).campo3) & ","
            glbSQL = glbSQL & Val(ArrayWork(locContador).campo4) & ","
            ' Dates are written as #mm/dd/yyyy# literals, so month-first order is used whatever
            ' the stored value's format.
            glbSQL = glbSQL & "#" & VB6Methods.Format6(ArrayWork(locContador).campo5, "mm/dd/yyyy", 0, 0) & "#" & ","
            glbSQL = glbSQL & "#" & VB6Methods.Format6(ArrayWork(locContador).campo6, "mm/dd/yyyy", 0, 0) & "#" & ","
            glbSQL = glbSQL & Val(ArrayWork(locContador).campo7) & ","
            glbSQL = glbSQL & Val(ArrayWork(locContador).campo8) & ","
            ' The column list names inRemocao before nrDias, which is why campo10 is written
            ' before campo9.
            glbSQL = glbSQL & Val(ArrayWork(locContador).campo10) & ","
            glbSQL = glbSQL & Val(ArrayWork(locContador).campo9) & ","
            glbSQL = glbSQL & Val(ArrayWork(locContador).campo11) & ","
            glbSQL = glbSQL & Val(ArrayWork(locContador).campo12)
            glbSQL = glbSQL & " )"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma, rs) Then
                supRollback()
                Exit Sub
            End If
        Next locContador

    End Sub

    ''' <summary>
    ''' Returns the admission date of the given matricula and contract, or the function's default
    ''' Nothing when the query fails or finds no row.
    ''' </summary>
    Private Function funBuscaDtAdmissao(PMatricula As Object, PContrato As Object) As String

        glbSQL = "Select top 1 dtAdmissao from Funcionario"
        glbSQL = glbSQL & " where (cdMatricula =" & PMatricula
        glbSQL = glbSQL & " and sqContrato =" & PContrato & ")"
        ' True when supCreateRecordset succeeds, because Not True gives False, which equals 0; the
        ' row is then read from the shared glbSnapShot.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma)) = 0 Then
            If Not glbSnapShot.EOF Then
                funBuscaDtAdmissao = glbSnapShot!dtAdmissao.Value
            End If
            glbSnapShot.Close()
        End If

    End Function

    ''' <summary>
    ''' Applies the nature-dependent layout. Index 0 protects the matricula field, turns on help
    ''' buttons for columns 5, 7, 9, 10, 13 and 14, and shows the unit, movement-type, removal,
    ''' day-count and day/hour/month columns. Any other index turns those help buttons off and shows
    ''' the date-range and time-band columns instead. An index of -1 therefore gets the second
    ''' layout without any change to matricula protection.
    ''' </summary>
    Private Sub validaRegra()

        If cboNatureza.ListIndex = 0 Then
            subProtegeMatricula()
        ElseIf cboNatureza.ListIndex = 1 Then
            subDesProtegeMatricula()
        End If

        If cboNatureza.ListIndex = 0 Then

            trgTempoServico.Column(5).HelpButton = True
            trgTempoServico.Column(7).HelpButton = True
            trgTempoServico.Column(9).HelpButton = True
            trgTempoServico.Column(10).HelpButton = True
            trgTempoServico.Column(13).HelpButton = True
            trgTempoServico.Column(14).HelpButton = True

            trgTempoServico.ColumnVisible(11) = True       '------> unidade negócio
            trgTempoServico.ColumnVisible(12) = True       '------> tipo movimento
            trgTempoServico.ColumnVisible(15) = False      '------> dtDe
            trgTempoServico.ColumnVisible(16) = False      '------> dtAte
            trgTempoServico.ColumnVisible(17) = False      '------> codigo faixa de tempo
            trgTempoServico.ColumnVisible(24) = False      '------> Descrição faixa de tempo
            trgTempoServico.ColumnVisible(18) = True       '------> inRemocao
            trgTempoServico.ColumnVisible(19) = True       '------> nrDias
            trgTempoServico.ColumnVisible(25) = True       '------> Dias Hora Mes
            trgTempoServico.ColumnVisible(26) = False

            ' Occurrence and company columns are offered in person mode only when locIpreville is
            ' set.
            If locIpreville Then
                trgTempoServico.ColumnVisible(20) = True       '------> Ocorrência
                trgTempoServico.ColumnVisible(21) = True       '------> Empresa
                trgTempoServico.ColumnVisible(22) = True       '------> Empresa Anterior
                trgTempoServico.ColumnVisible(23) = True       '------> Empresa Coligada
            Else
                trgTempoServico.ColumnVisible(20) = False       '------> Ocorrência
                trgTempoServico.ColumnVisible(21) = False       '------> Empresa
                trgTempoServico.ColumnVisible(22) = False       '------> Empresa Anterior
                trgTempoServico.ColumnVisible(22) = False       '------> Empresa Anterior
            End If

        Else

            trgTempoServico.Column(5).HelpButton = False
            trgTempoServico.Column(7).HelpButton = False
            trgTempoServico.Column(9).HelpButton = False
            trgTempoServico.Column(10).HelpButton = False
            trgTempoServico.Column(13).HelpButton = False
            trgTempoServico.Column(14).HelpButton = False

            trgTempoServico.ColumnVisible(11) = False      '------> unidade negócio
            trgTempoServico.ColumnVisible(12) = False      '------> tipo movimento
            trgTempoServico.ColumnVisible(25) = False      '------> Dias Hora Mes
            ' Contract mode works with explicit date ranges and time bands, so these columns
            ' replace the unit and movement columns hidden above.
            trgTempoServico.ColumnVisible(15) = True       '------> dtDe
            trgTempoServico.ColumnVisible(16) = True       '------> dtAte
            trgTempoServico.ColumnVisible(17) = True       '------> codigo faixa de tempo
            trgTempoServico.ColumnVisible(24) = True       '------> descrição faixa de tempo
            trgTempoServico.ColumnStyle(15) = 0
            trgTempoServico.ColumnStyle(17) = 0
            trgTempoServico.ColumnVisible(18) = False      '------> inRemocao
            trgTempoServico.ColumnVisible(19) = False      '------> nrDias
            trgTempoServico.ColumnVisible(20) = False
            trgTempoServico.ColumnVisible(21) = False
            trgTempoServico.ColumnVisible(22) = False
            trgTempoServico.ColumnVisible(23) = False

            trgTempoServico.ColumnVisible(26) = True

        End If

    End Sub

    ''' <summary>
    ''' Records the index on entry; cboNatureza_Leave compares against it so the grid layout is
    ''' rebuilt only when the nature changes.
    ''' </summary>
    Public Sub cboNatureza_Enter()

        Try
            naturezaAnterior = cboNatureza.ListIndex

        Catch ex As Exception
            subTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Validates the combo and reapplies the layout only on a change. It then sets up the inputs
    ''' for the chosen mode: person mode clears glbCdPessoa and moves focus to the name, while
    ''' contract mode disables name entry and the lookup button and moves focus to the matricula.
    ''' With no selection (-1), focus returns to the combo and the routine exits before the name is
    ''' cleared or the pointer is restored.
    ''' </summary>
    Public Sub cboNatureza_Leave()

        Try
            If Not supValidaCampo(cboNatureza) Then Exit Sub

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If cboNatureza.ListIndex <> naturezaAnterior Then validaRegra()

            cboNatureza.ListIndex = CShort(cboNatureza.ListIndex)
            If cboNatureza.ListIndex = 0 Then
                ' Clearing the current person keeps an earlier selection from carrying over into
                ' person mode.
                glbCdPessoa = 0
                subDesprotejeObjetos(cboNatureza.ListIndex, False)
                subProtegeMatricula()
                supVoltaCampo(txtNmFuncionario)
            ElseIf cboNatureza.ListIndex = 1 Then
                subDesProtegeMatricula()
                subDesprotejeObjetos(cboNatureza.ListIndex, False)
                txtNmFuncionario.Enabled = False
                CmdBotaoConsultaEspecifica.Enabled = False
                supVoltaCampo(txtCdMatricula)
            ElseIf cboNatureza.ListIndex = -1 Then
                supVoltaCampo(cboNatureza)
                Exit Sub
            End If

            txtNmFuncionario.Clear()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            subTrataErro(Err)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the generic lookup for the current nature by filling the shared glb* settings (fields,
    ''' headers, widths, returned fields and SQL) that supConsultaTabela reads. Person mode lists
    ''' people who have HistoricoTempoServico rows. The other mode lists employees whose matricula
    ''' and contract appear in HistoricoTempoServicoContr.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Pessoas com Tempo Serviço Anterior"
            glbNomeTabela = "HistoricoTempoServico"

            If cboNatureza.ListIndex = 0 Then
                glbCampo = "Nmfuncionario DtNascimento NrIdentidade NrCpf"
                glbNomeColunas = "[Nome] [Dt Nascimento] [Identidade] [CPF]"
                glbTamanhoColunas = "30 13 15 15"
                ' Returned values are taken in this order: supRetiraRetorno yields the name, and
                ' cdpessoa is left in glbItemSelect.
                glbRetorno = "nmFuncionario cdpessoa"

                glbSQL = "Select Distinct Pessoa.CdPessoa, Nmfuncionario, DtNascimento, NrIdentidade, NrCpf "
                glbSQL = glbSQL & "from Pessoa,  HistoricoTempoServico "
                glbSQL = glbSQL & " where Pessoa.cdPessoa = HistoricoTempoServico.cdPessoa"
                glbSQL = glbSQL & "   order by nmFuncionario"
            Else
                glbCampo = "Nmfuncionario Funcionario.cdMatricula Funcionario.sqContrato Pessoa.cdPessoa dtAdmissao dtRescisao DtNascimento NrIdentidade NrCpf"
                glbNomeColunas = "[Nome] [Matr.] [Contr.] [Pessoa] [Dt Admissao] [Dt Rescisao] [Dt Nascimento] [Identidade] [CPF]"
                glbTamanhoColunas = "30 9 9 9 13 13 13 15 15"
                ' Returned in order: name and matricula through supRetiraRetorno, with sqContrato
                ' left in glbItemSelect.
                glbRetorno = "nmFuncionario cdmatricula sqContrato"

                glbSQL = "Select Distinct Pessoa.CdPessoa, Nmfuncionario, Funcionario.cdMatricula, Funcionario.sqContrato, dtAdmissao, dtRescisao, DtNascimento, NrIdentidade, NrCpf "
                glbSQL = glbSQL & "from Pessoa, Funcionario, HistoricoTempoServicoContr "
                glbSQL = glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
                glbSQL = glbSQL & "   and Funcionario.cdMatricula = HistoricoTempoServicoContr.cdMatricula"
                glbSQL = glbSQL & "   and Funcionario.sqContrato = HistoricoTempoServicoContr.sqContrato"
                glbSQL = glbSQL & "   order by nmFuncionario"
            End If

            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means nothing was picked, so focus goes back to the key field
            ' of the current mode.
            If glbItemSelect <> "" Then
                If cboNatureza.ListIndex = 0 Then
                    glbnmFuncionario = supRetiraRetorno()
                    glbCdPessoa = glbItemSelect

                    SelecaoFuncionario.CarregarPessoa(glbCdPessoa)
                Else
                    glbnmFuncionario = supRetiraRetorno()
                    ' The order follows glbRetorno, and the values are then used to load the
                    ' employee by matricula and contract.
                    glbCdMatricula = supRetiraRetorno()
                    glbSqContrato = glbItemSelect

                    SelecaoFuncionario.CarregarFuncionario(glbCdMatricula, glbSqContrato)
                End If
            Else
                If cboNatureza.ListIndex = 0 Then
                    supVoltaCampo(txtNmFuncionario)
                Else
                    supVoltaCampo(txtCdMatricula)
                End If
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            subTrataErro(Err)

        End Try

    End Sub

End Class
