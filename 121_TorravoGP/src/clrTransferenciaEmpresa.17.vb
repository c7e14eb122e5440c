' Prepares and tears down a form that maps data from the current company database onto a
' destination company database, and supplies helpers for that work. Form_Load configures the
' grids, empties the shared correspondence arrays, loads the main organogram mask and the
' installation settings, and drops leftover work tables; Form_Unload drops this form's work tables
' and restores the shared connection string. Valida_Fundos validates edits to the fund rows kept
' in glfFundoCorr, looking origin codes up in the current company and destination codes in the
' destination company. GeraNrFichaRegistro assigns the next free registration number in the
' destination, FuncionarioDemitido checks the contract in glfCdMatricula/glfSqContrato, and
' FotoParaBitmap writes a stored photo to a file. Form_Load must run before the validators,
' because it sizes the arrays they index.
Imports SULibrary.SUTipos
Imports VBLibrary.VB6
Imports VBLibrary.VBRUN
Imports SULibrary.modSULIB
Imports VBLibrary.db
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6File

Partial Public Class clrTransferenciaEmpresa
    Inherits SULibrary.SUControlador

#Region "Declarations"

    ''' <summary>
    ''' Form_Load unchecks and hides this box, so it starts out with no effect.
    ''' </summary>
    Public WithEvents chkVolta As SUControls.ISUCheckBox
    Public WithEvents mskCdFilial As SUControls.ISUMask
    Public WithEvents picOpcao As SUControls.ISUPictureBox
    Public WithEvents PicSelecao As SUControls.ISUPictureBox
    Public WithEvents picHistorico As SUControls.ISUPictureBox
    Public WithEvents PicCorrespondencia As SUControls.ISUPictureBox

#End Region ' Declarations

    ''' <summary>
    ''' Setup runs in a fixed order, and any exception is sent to supTrataErro. An early exit on a
    ''' failed organogram or installation query skips every step after it.
    ''' </summary>
    Public Sub Form_Load()

        Try

            Call ajustaPropriedadesPadrao(Me.Form)
            glfCarga = 0

            Call supTornaLabelTransparente(Me.Form)

            ' Without a valid reference date, the user is warned and Ctrl+F4 is sent to close the
            ' window. Execution still continues through the rest of the load.
            If Not IsDate6(glbDtRef) Then
                supSMsgBox("Falta a data da folha!", vbExclamation)
                Call SendKeys("^{F4}", False)
            End If

            Me.picOpcao.Visible = True
            Me.PicSelecao.Visible = True
            Me.picHistorico.Visible = True
            Me.PicCorrespondencia.Visible = True

            Me.TrgFilial.Column(1).HelpButton = True
            Me.TrgFilial.Column(3).HelpButton = True
            Me.TrgFilial.Column(5).HelpButton = True
            Me.TrgFilial.Column(7).HelpButton = True

            Me.TrgMatricula.Column(1).HelpButton = True
            Me.TrgMatricula.Column(2).HelpButton = True
            Me.TrgMatricula.Column(5).HelpButton = True
            Me.TrgMatricula.Column(6).HelpButton = True
            Me.TrgMatricula.Column(7).HelpButton = True
            Me.TrgMatricula.Column(9).HelpButton = True

            Me.trgLotacao.Column(1).HelpButton = True
            Me.trgLotacao.Column(3).HelpButton = True
            Me.trgLotacao.Column(5).HelpButton = True

            Me.TrgCorr.Column(1).HelpButton = True
            Me.TrgCorr.Column(3).HelpButton = True

            Me.trgCorr1.Column(1).HelpButton = True
            Me.trgCorr1.Column(2).HelpButton = True
            Me.trgCorr1.Column(3).HelpButton = True
            Me.trgCorr1.Column(4).HelpButton = True
            Me.trgCorr1.Column(6).HelpButton = True
            Me.trgCorr1.Column(7).HelpButton = True
            Me.trgCorr1.Column(8).HelpButton = True
            Me.trgCorr1.Column(9).HelpButton = True

            Me.trgFaixa.Column(1).HelpButton = True
            Me.trgFaixa.Column(3).HelpButton = True
            Me.trgFaixa.Column(4).HelpButton = True
            Me.trgFaixa.Column(5).HelpButton = True
            Me.trgFaixa.Column(6).HelpButton = True
            Me.trgFaixa.Column(8).HelpButton = True
            Me.trgFaixa.Column(10).HelpButton = True
            Me.trgFaixa.Column(11).HelpButton = True
            Me.trgFaixa.Column(12).HelpButton = True
            Me.trgFaixa.Column(13).HelpButton = True

            Me.trgPeriodo.Column(1).HelpButton = True
            Me.trgPeriodo.Column(2).HelpButton = True
            Me.trgPeriodo.Column(3).HelpButton = True
            Me.trgPeriodo.Column(4).HelpButton = True
            Me.trgPeriodo.Column(5).HelpButton = True
            Me.trgPeriodo.Column(6).HelpButton = True
            Me.trgPeriodo.Column(7).HelpButton = True
            Me.trgPeriodo.Column(8).HelpButton = True
            Me.trgPeriodo.Column(9).HelpButton = True
            Me.trgPeriodo.Column(10).HelpButton = True

            Me.trgLinhaTrans.Column(1).HelpButton = True
            Me.trgLinhaTrans.Column(2).HelpButton = True
            Me.trgLinhaTrans.Column(3).HelpButton = True
            Me.trgLinhaTrans.Column(4).HelpButton = True
            Me.trgLinhaTrans.Column(5).HelpButton = True
            Me.trgLinhaTrans.Column(6).HelpButton = True

            ' Each shared array is reset to just element 0. Grid rows are stored from index 1
            ' upward, which is why Valida_Fundos scans from 1 to UBound6.
            ReDim glfMatricula(0)
            ReDim glfFilial(0)
            ReDim glfLotacao(0)
            ReDim glfLogradCorr(0)
            ReDim glfBairroCorr(0)
            ReDim glfEscalaCorr(0)
            ReDim glfSindicatoCorr(0)
            ReDim glfTipoFeriasCorr(0)
            ReDim glfVinculoEmprCorr(0)
            ReDim glfVerbaCorr(0)
            ReDim glfFaixaCorr(0)
            ReDim glfTempoCorr(0)
            ReDim glfPeriodoCorr(0)
            ReDim glfLinhaCorr(0)
            ReDim glfHorarioCorr(0)
            ReDim glfFundoCorr(0)
            ReDim glfFaltaCorr(0)
            ReDim glfFilialCorr(0)
            ReDim glfLocalCorr(0)

            Call LimpaForm()
            OptGeral.Value = False
            Me.optLotacao.Value = False
            OptFilial.Value = False
            OptMatricula.Value = False
            TrgCorr.Rows = 0
            Me.trgCorr1.Rows = 0
            TrgCorr.Enabled = True
            TrgCorr.Visible = True
            TrgCorr.Refresh(0)
            Me.trgCorr1.Refresh(0)

            Me.cboTabelas.AddItem("Bairro")
            Me.cboTabelas.AddItem("Escala")
            Me.cboTabelas.AddItem("Cargo/Faixa Salarial")
            Me.cboTabelas.AddItem("Faixa Tempo")
            Me.cboTabelas.AddItem("Falta")
            Me.cboTabelas.AddItem("Filial")
            Me.cboTabelas.AddItem("Fundo Previdência")
            Me.cboTabelas.AddItem("Horário")
            Me.cboTabelas.AddItem("Período/Linha Transporte")
            Me.cboTabelas.AddItem("Linha Transporte")
            Me.cboTabelas.AddItem("Local")
            Me.cboTabelas.AddItem("Logradouro")
            Me.cboTabelas.AddItem("Sindicato")
            Me.cboTabelas.AddItem("Tipo de Férias")
            Me.cboTabelas.AddItem("Vínculo Empregatício")
            Me.cboTabelas.AddItem("Verbas")
            ' Setting ListIndex to -1 leaves the table choice blank, so the user must pick a table
            ' explicitly.
            Me.cboTabelas.ListIndex = -1

            Dim rdmOrganograma As VBLibrary.DAORecordset

            glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()

            ' For supCreateRecordset, a True result means the query failed. The Else branch is the
            ' success path.
            If supCreateRecordset("select dsMascara from Organograma where cdOrganograma = " & glbcdOrganogramaPrincipal, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockOptimistic, glbPlataforma, rdmOrganograma) Then

                Screen6.MousePointer = vbDefault
                Exit Sub

            Else

                With rdmOrganograma

                    If Not .EOF Then

                        ' If no organogram row matches, glfMascara keeps its previous value.
                        glfMascara = .Fields![dsMascara]

                    End If

                    .Close()

                End With

            End If

            ' The mask read here becomes glfNrNiveisMascara, the number of levels used later by
            ' the organogram code.
            Call supTiraMascara(glfMascara, glfNrNiveisMascara)

            ' Builds the transfer date as the first day of the reference month. For example, a
            ' reference in month 03 yields "01/03/" followed by that year.
            glfDtTrans = "01/" & Format6(glbDtRef, "mm/yyyy")

            Dim rdmWork As VBLibrary.DAORecordset

            ' Lists the work-database objects matching the Historico/Periodo patterns so leftovers
            ' from an earlier session can be dropped. The result of this call is not checked.
            supCreateRecordset("Select * from " & NomeDatabaseGPWork & ".dbo.sysobjects where Name like 'Historico*' or Name like 'Periodo*' ", 0, glbDatabaseWork, glbDataBaseWorkODBC, adLockOptimistic, glbPlataforma, rdmWork)

            With rdmWork

                While Not .EOF

                    ' Each returned name is dropped as a table, one statement per row.
                    supCreateRecordset("Drop Table " & .Fields!Name, adExecuteNoRecords, glbDatabaseWork, glbDataBaseWorkODBC, adLockBatchOptimistic, glbPlataforma)

                    .MoveNext()

                End While

                .Close()

            End With

            LeituraInstalacaoGeral()

            Me.chkVolta.Checked = False
            Me.chkVolta.Visible = False

            Screen6.MousePointer = vbDefault

            FraDestino.Visible = True
            FraOrigem.Visible = True
            TrgMatricula.ColumnVisible(5) = True
            TrgMatricula.ColumnVisible(6) = True
            TrgMatricula.ColumnVisible(7) = True
            TrgMatricula.ColumnVisible(8) = True
            TrgMatricula.ColumnVisible(9) = True
            TrgMatricula.ColumnVisible(10) = True


            TrgFilial.ColumnVisible(5) = True
            TrgFilial.ColumnVisible(6) = True
            TrgFilial.ColumnVisible(7) = True
            TrgFilial.ColumnVisible(8) = True


            trgLotacao.ColumnVisible(3) = True
            trgLotacao.ColumnVisible(4) = True
            trgLotacao.ColumnVisible(5) = True
            trgLotacao.ColumnVisible(6) = True

            Dim rdmInstalacao As VBLibrary.DAORecordset

            ' The check-digit settings are read last; on query failure the sub returns with them
            ' unchanged.
            If supCreateRecordset("Select * from InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockOptimistic, glbPlataforma, rdmInstalacao) Then
                Exit Sub
            Else
                With rdmInstalacao
                    If Not .EOF Then
                        ' glfPesos and glfInDVResto keep their previous values when
                        ' InstalacaoGeral is empty.
                        glfPesos = .Fields!nrPesosCalculoDigito
                        glfInDVResto = .Fields!inDVResto
                    End If
                    .Close()
                End With
            End If

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Cancel is never set, so unloading always proceeds.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)

        Try

            ' Both work tables are dropped through the work-database connection, and the result of
            ' each drop is ignored.
            Call supCreateRecordset("DROP TABLE " & glfNomeWork, adExecuteNoRecords, glbDatabaseWork, glbDataBaseWorkODBC, adLockBatchOptimistic, glbPlataforma)
            Call supCreateRecordset("DROP TABLE " & glfNomeWork3, adExecuteNoRecords, glbDatabaseWork, glbDataBaseWorkODBC, adLockBatchOptimistic, glbPlataforma)

            glbNomeDatabase = ""
            ' Points the global connection string back at the current company, undoing any
            ' destination connection used meanwhile.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            Screen6.MousePointer = vbDefault

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Copies the Foto blob of one person into a binary file, reading 2000 bytes at a time. An
    ''' empty PnmArquivo writes to "foto.bin".
    ''' </summary>
    Private Sub FotoParaBitmap(PcdPessoa As Double, PnmArquivo As String)

        Dim cCaminho As String
        Dim nArquivo As Short
        Dim nQtdChunk As Integer
        Dim nSobra As Integer
        Dim nLenChunk As Integer
        Dim nTamChunk As Integer
        Dim nAuxChunk As Short
        Dim rdmFoto As VBLibrary.DAORecordset
        Dim cFoto As Byte()

        cFoto = Nothing

        If PnmArquivo = "" Then
            cCaminho = "foto.bin"
        Else
            cCaminho = PnmArquivo
        End If

        nArquivo = FreeFile6()

        ' The file is opened before the query runs. It is closed only on the path that finds a
        ' row.
        FileOpen6(nArquivo, cCaminho, OpenMode.Binary, OpenAccess.Default, OpenShare.Default)

        Dim nTamFoto As Double

        If Not supCreateRecordset("Select * from Foto where cdPessoa = " & PcdPessoa & " AND Foto is not null", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, adLockOptimistic, glbPlataforma, rdmFoto) Then

            With rdmFoto

                If .EOF Then
                    Exit Sub
                Else
                    nLenChunk = .Fields("Foto").FieldSize
                    nTamFoto = nTamFoto + nLenChunk
                    ' Splits the blob into full 2000-byte chunks plus a remainder. For example,
                    ' 4500 bytes gives nQtdChunk = 2 and nSobra = 500, read at offsets 0, 2000 and
                    ' 4000 with sizes 2000, 2000 and 500.
                    nQtdChunk = Fix(nLenChunk / 2000)
                    nSobra = nLenChunk Mod 2000
                    nTamChunk = 2000
                    If nLenChunk > 0 Then
                        For nAuxChunk = 0 To nQtdChunk
                            ' The loop runs nQtdChunk + 1 times, and the last pass reads only the
                            ' remainder. For a length that is an exact multiple, such as 4000,
                            ' that last pass asks for 0 bytes at offset 4000.
                            If nAuxChunk = nQtdChunk Then
                                nTamChunk = nSobra
                            End If
                            cFoto = .Fields("Foto").GetChunk(nAuxChunk * 2000, nTamChunk)
                            FilePut6(nArquivo, cFoto)
                        Next
                    End If
                End If

                FileClose6(nArquivo)

                .Close()

            End With

        End If

    End Sub

    ''' <summary>
    ''' Returns a Short truth value: true only when the contract row exists and dtRescisao holds a
    ''' date.
    ''' </summary>
    Private Function FuncionarioDemitido() As Short

        Dim nReturn As Short = FALSO
        Dim rdmFuncionario As VBLibrary.DAORecordset

        ' Unlike supCreateRecordset, supConsultaSQL returns True on success. A failed query
        ' therefore returns FALSO here.
        If Not supConsultaSQL(String.Format("SELECT 
                dtRescisao 
            FROM Funcionario
            WHERE cdMatricula = {0}
                AND sqContrato = {1}", Val(glfCdMatricula), Val(glfSqContrato)), 0, glbDatabaseEmpresaODBC, rdmFuncionario) Then
            Return FALSO
        Else
            With rdmFuncionario
                ' AndAlso skips reading dtRescisao when there is no row. CShort(True) yields -1,
                ' the VB truth value.
                nReturn = CShort(Not (.EOF) AndAlso IsDate6(.Fields!dtRescisao))
                .Close()
            End With
        End If

        Return nReturn

    End Function

    ''' <summary>
    ''' Cell-validation handler for the fund correspondence grid. Column 1 holds the origin fund and
    ''' column 3 the destination fund. Setting Cancel rejects the edit, and every other column is
    ''' accepted untouched.
    ''' </summary>
    Private Sub Valida_Fundos(Row As Integer, Col As Short, Value As String, ByRef Cancel As Boolean)

        Try

            Select Case Col

                Case 1

                    If Value <> "" Then

                        ' The origin code is looked up in the current company. An empty
                        ' description means the fund is not registered there.
                        glfFundoCorr(Row).campo2 = ProcuraFundo(Value, glbDataBaseEmpresa, glbDatabaseEmpresaODBC)
                        If glfFundoCorr(Row).campo2 = "" Then
                            supSMsgBox("Fundo de Previdência não cadastrado!", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        ' Rejects a fund already used on another row. The comparison goes through
                        ' Val, so "05" and "5" count as the same code.
                        For nLinha As Integer = 1 To UBound6(glfFundoCorr)
                            If glfFundoCorr(nLinha).campo1 <> "" Then
                                If Val(glfFundoCorr(nLinha).campo1) = Val(Value) And nLinha <> Row Then
                                    supSMsgBox("Fundo de Previdência já informado!", vbExclamation)
                                    Cancel = True
                                    Exit Sub
                                End If
                            End If
                        Next

                        ' The code is stored only after both checks pass, so a rejected value
                        ' never reaches glfFundoCorr.
                        glfFundoCorr(Row).campo1 = Value
                        Me.TrgCorr.Refresh(0)

                    End If

                Case 3

                    If Value <> "" Then
                        ' A blank or zero destination code skips the lookup in the destination
                        ' company but is still stored below. This is how the mapping is cleared.
                        If Val(Value) > 0 Then
                            glfFundoCorr(Row).campo4 = ProcuraFundo(Value, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC)
                            If glfFundoCorr(Row).campo4 = "" Then
                                supSMsgBox("Fundo de Previdência não cadastrado!", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If

                    glfFundoCorr(Row).campo3 = Value
                    Me.TrgCorr.Refresh(0)

            End Select

        Catch ex As Exception

            Call supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Finds the lowest unused registration number in the destination company and records it in
    ''' Empresa or Filial. The "G" mode numbers the whole company; any other mode numbers within one
    ''' filial.
    ''' </summary>
    Private Sub GeraNrFichaRegistro()

        Dim rdmFichaRegistro As VBLibrary.DAORecordset
        Dim nNrFichaRegistro As Integer
        Dim cSQL As String

        If glfInFichaRegistro = "G" Then

            cSQL = "SELECT 
                	NrFichaRegistro
                FROM Funcionario
                WHERE NrFichaRegistro > 0
                ORDER BY NrFichaRegistro"

        Else

            cSQL = String.Format("SELECT 
                	NrFichaRegistro
                FROM Funcionario
                WHERE CdFilial = {0}
                	AND NrFichaRegistro > 0
                ORDER BY NrFichaRegistro", Val(Me.mskCdFilial.Text))

        End If

        ' Nothing is generated or saved when the query fails.
        If Not supCreateRecordset(cSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, adLockOptimistic, glbPlataforma, rdmFichaRegistro) Then

            With rdmFichaRegistro

                ' Walks the ascending numbers with a counter and stops at the first gap. For
                ' example, 1, 2, 4 stops with the counter at 3.
                While Not .EOF

                    nNrFichaRegistro = nNrFichaRegistro + 1
                    If .Fields("NrFichaRegistro").Value <> nNrFichaRegistro Then
                        Exit While
                    End If
                    .MoveNext()

                End While

                ' When no gap is found, the next number follows the last one. For example, 1, 2, 3
                ' gives 4, and no rows at all gives 1.
                If .EOF Then
                    nNrFichaRegistro = nNrFichaRegistro + 1
                End If

                .Close()

            End With

            ' The chosen number is also kept in a shared field matching the mode, so later code
            ' can use it without another query.
            If glfInFichaRegistro = "G" Then

                cSQL = "UPDATE Empresa SET NrFichaRegistro = " & nNrFichaRegistro
                glfNrFichaRegistroEmpresa = nNrFichaRegistro

            Else

                cSQL = String.Format("UPDATE Filial
                SET NrFichaRegistro = {0}
                WHERE CdFilial = {1}",
                                     nNrFichaRegistro,
                                     glfCdFilialDestino)

                glfNrFichaRegistroFilial = nNrFichaRegistro

            End If

            ' The result of this update is not checked.
            supCreateRecordset(cSQL, 0, glfDatabaseEmpresaDestino, glfDataBaseEmpresaDestinoODBC, adLockBatchOptimistic, glbPlataforma)

        End If

    End Sub

End Class
