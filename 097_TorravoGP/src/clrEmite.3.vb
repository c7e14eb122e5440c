' Sets the flags that shape the shared dadosSelecaoFuncionario selection, opens the selection
' screen and copies the chosen dates back into the competence and emission fields. Form_Load sets
' the defaults and marks inOrganogramaQuebra, which Form_Unload resets to 0. Form_Paint clears the
' form only on its first paint, tracked by locprivez, and refills the text code and observation
' from PPPInstalacao while the observation is blank. CriaTabelaTemp and DestroiTabelaTemp share
' LocTabelaTemp, so the drop removes the table the last create named.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEmite
    Inherits SUControlador

    ''' <summary>
    ''' Rebuilds the selection flags on every click because reprint mode can change between clicks;
    ''' dismissed employees are always included so reprints can find them.
    ''' </summary>
    Private Sub cmdSeleciona_Click()
        Try
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            'Se quiser reimprimir deve incluir no resultado justamente demitidos.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"

            ' In reprint mode the selection screen shows the From/To dates and the other screens,
            ' and both output fields later come from its From date.
            If chkReimpressao.Value = True Then
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            Else
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
                dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            End If

            Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Competence is month then four-digit year, so a date in March gives 03 followed by
            ' the year; a normal run takes it from dtAte and leaves the emission date untouched.
            If chkReimpressao.Value = True Then
                mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyyyy", 0, 0)
                mskDtEmissao.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "ddmmyyyy", 0, 0)
            Else
                mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mmyyyy", 0, 0)
            End If

            Call supVoltaCampo(mskDtEmissao)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The generated name is kept in LocTabelaTemp so DestroiTabelaTemp drops the same table.
    ''' </summary>
    Private Sub CriaTabelaTemp()
        LocTabelaTemp = CStr(GeraNomeTabelaTemporaria("", ""))

        If Not supCreateRecordset(
               "CREATE TABLE " & LocTabelaTemp & " " &
               "(dtHistorico DateTime " &
               " ,CdCargo SMALLINT" &
               " ,cdFuncaoCargo VARCHAR(10)" &
               " ,CdLocalTransf SMALLINT" &
               " ,cdAgenteNocivo SMALLINT" &
               " ,CdFilialTransf SMALLINT" &
               ")", 0, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.snpExecute, glbPlataforma) Then

        End If
    End Sub

    Private Sub DestroiTabelaTemp()
        ' IF EXISTS lets this run even when no table was created.
        Call supCreateRecordset("DROP TABLE IF EXISTS " & LocTabelaTemp, 128, glbDatabaseWork, _
           glbDataBaseWorkODBC, TipoRecordset.snpExecute, glbPlataforma)
    End Sub

    Public Sub Form_Load()
        Try
            ' Zero means the first paint has not happened yet.
            locprivez = 0

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ajustaPropriedadesPadrao(Form)
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            'Se quiser reimprimir deve incluir no resultado justamente demitidos.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "N"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            dadosSelecaoFuncionario.dtDe = glbDtRef

            mskdtCompetencia.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)
            mskDtEmissao.Text = Today

            Call TrocaTab(picTabs, 0)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Set to -1 here and back to 0 in Form_Unload, so it is on only while this form is
            ' loaded.
            dadosSelecaoFuncionario.inOrganogramaQuebra = -1
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub Form_Paint()
        Try
            ' Not 0 is True, so only the first paint clears the form; once locprivez is -1, Not -1
            ' is 0 and the branch is skipped.
            If Not locprivez Then
                locprivez = -1
                Call supLimpaForm(Form)
            End If
            'Preenche os dados pelo ultimo realizado....
            If Trim(txtDsObservacao.Text) = "" Then
                ' Runs on every paint while the observation is blank; if the recordset cannot be
                ' opened the paint ends quietly.
                If Not supCreateRecordset(
                       "PPPInstalacao", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpBlindado,
                       glbPlataforma, snpTemp) Then
                    Exit Sub
                End If
                'Se Conseguiu , joga os dados.
                With snpTemp
                    Try
                        If Not .EOF Then
                            mskCdTexto.Text = !cdTexto.Value
                            txtDsObservacao.Text = !dsObservacao.Value
                            ' The name lookup is skipped for a zero or non-numeric code, while
                            ' locdstexto is fetched regardless.
                            If Val(mskCdTexto.Text) > 0 Then
                                mskCdTexto.Description = BuscaDescricao("Texto", mskCdTexto.Text, "CdTexto", "nmTexto", "")
                            End If
                            locdstexto = BuscaDescricao("Texto", mskCdTexto.Text, "cdtexto", "dsTexto", "")
                        End If
                    Finally
                        ' Closing in Finally releases snpTemp even when a field read throws.
                        .Close()
                    End Try
                End With
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Unload(ByRef Cancel As Short)
        ' Errors are ignored so unloading continues even if closing the recordset fails.
        On Error Resume Next

        If Not (snpProcesso Is Nothing) Then
            snpProcesso.Close()
        End If

        dadosSelecaoFuncionario.inOrganogramaQuebra = 0

    End Sub

End Class
