' Partial form controller for fixed payroll movements: it queues eSocial S-2200 inclusions for
' included items with verba 1003, counts an employee's movement rows in MovimentoFixo or a copy of
' it, creates and drops those copy tables, and resets or prints the screen. Temporary tables made
' by CriaTabelaTemp are meant to be removed with DestroiTabelaTemp using the same name. The SQL
' methods build their text in the shared glbSQL and run it through supCreateRecordset against the
' company database.
Imports GARMETIX.eSocial.Layouts
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrMovimentoFixo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Both grids are declared WithEvents, so their event handlers can live in other parts of this
    ''' partial class; trgDataControl is emptied by sbbButtonBar_Limpa and trgVerbas is sized by
    ''' sbbButtonBar_Imprime.
    ''' </summary>
    Public WithEvents trgVerbas As SUControls.ISUGrid
    Public WithEvents trgDataControl As SUControls.ISUGrid

    Private Sub eSocial_EnviaFilaInclusaoVerbaValorFixo(ByRef locIncluidos() As typListaItem)

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        InstanciaProgressoCria("", 1, False, "Verificando processos do eSocial", "", " ", " ", False)
        ' If no item has verba 1003, nothing is queued, so the progress window and mouse pointer
        ' are restored here before leaving.
        If locIncluidos.Count(Function(x) x.cdVerba = 1003) = 0 Then
            InstanciaProgressoDestroi()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Try
            Dim objeSocial_2200 As New clseSocialLayoutS2200
            ' Exiting inside the Try still runs the Finally block, so the progress window and
            ' pointer are restored on this path too.
            If Not esocialHabilitado Then Exit Sub

            If funHabilitaeSocial("Empregado") Then

                'Verifica se os eventos iniciais já foram enviados ao governo
                If eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2200, ) Or
                   eSocialFila.eSocial_EnviadoCargaInicialEvento(EnumEvento.S2300, ) Then


                    ' Only indices 1 through the upper bound are visited, so element 0 is never
                    ' sent to Incluir.
                    For locContador = 1 To VB6ArrayMethods.UBound6(locIncluidos, 1)
                        If locIncluidos(locContador).cdVerba = 1003 Then
                            objeSocial_2200.Incluir(locIncluidos(locContador).cdMatricula, locIncluidos(locContador).sqContrato)
                        End If
                    Next locContador
                End If

            End If
        Catch ex As System.Exception
            ' Errors are handed to supTrataErro instead of being rethrown, and the Finally block
            ' still cleans up.
            supTrataErro(Err)
        Finally
            InstanciaProgressoDestroi()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' The result is the number of MovimentoFixo rows for the matrícula and contract, for example 3
    ''' rows gives 3, and 0 when the recordset is empty.
    ''' </summary>
    Public Function funUltimaSeqMov(ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As Short


        glbSQL = "Select COUNT(cdVerba) As sqQtVerba from MovimentoFixo "
        glbSQL = glbSQL & " where CdMatricula = " & parCdMatricula
        glbSQL = glbSQL & " And SqContrato = " & parSqContrato

        Dim LocTabelasTRB As DAORecordset
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, LocTabelasTRB)

        If Not LocTabelasTRB.EOF Then
            funUltimaSeqMov = TrataNulo(LocTabelasTRB!sqQtVerba)
        Else
            funUltimaSeqMov = 0
        End If
        LocTabelasTRB.Close()


    End Function
    ''' <summary>
    ''' Same row count as funUltimaSeqMov, but taken from the table named in parTabela, such as one
    ''' made by CriaTabelaTemp.
    ''' </summary>
    Public Function funUltimaSeqMovTemp(ByVal parTabela As String, ByVal parCdMatricula As Integer, ByVal parSqContrato As Short) As Short


        glbSQL = "Select COUNT(cdVerba) As sqUltimaMovimento "
        glbSQL = glbSQL & " From " & parTabela
        glbSQL = glbSQL & " where CdMatricula = " & parCdMatricula
        glbSQL = glbSQL & " And SqContrato = " & parSqContrato

        Dim LocTabelasTRB As DAORecordset
        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpSnapShot, glbPlataforma, LocTabelasTRB)

        If Not LocTabelasTRB.EOF Then
            funUltimaSeqMovTemp = TrataNulo(LocTabelasTRB!sqUltimaMovimento)
        Else
            funUltimaSeqMovTemp = 0
        End If
        LocTabelasTRB.Close()


    End Function

    Private Sub DestroiTabelaTemp(ByVal parnmTabela As String)

        glbSQL = "Drop Table " & parnmTabela
        Call supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTable, glbPlataforma)

    End Sub

    ''' <summary>
    ''' SELECT INTO makes a new table holding copies of the matching rows. The result stays True
    ''' unless an exception occurs.
    ''' </summary>
    Public Function CriaTabelaTemp(ByVal parnmTabela As String, ByVal parCdMatricula As Integer, ByVal parSqContrato As Short, ByVal parMatriculas As String) As Boolean

        Dim sql As String
        CriaTabelaTemp = True
        sql = ""
        Try

            sql = "Select * into " & parnmTabela & " from MovimentoFixo"
            ' A zero matrícula switches to the list filter: parMatriculas is inserted verbatim, so
            ' "10,20" gives "cdMatricula in (10,20)" and the contract is not filtered.
            If parCdMatricula <> 0 Then
                sql = sql & " where CdMatricula = " & parCdMatricula
                sql = sql & " And SqContrato = " & parSqContrato
            Else
                sql = sql & " WHERE "
                sql = sql & "cdMatricula in ("
                sql = sql & parMatriculas
                sql = sql & ")"
            End If

            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpTable, glbPlataforma) Then Exit Function

        Catch ex As Exception
            Return False
        End Try

    End Function

    Public Sub sbbButtonBar_Limpa()


        Call Limpa_form()
        ' From here on, errors while clearing the grid and fields are ignored, so one failed reset
        ' does not stop the rest.
        On Error Resume Next

        If trgDataControl.Rows > 0 Then
            trgDataControl.Rows = 0
        End If
        LocNomeTabela2 = ""
        locMsgDemitido = False
        glbCdAtivo = 0
        chkTodasVerbas.Value = 0
        With glfObservacoes
            .FieldByName("cdVerba").AsInteger = 0
            .FieldByName("cdMatricula").AsInteger = 0
            .FieldByName("sqContrato").AsInteger = 0
            .FieldByName("tpCalculo").AsInteger = 0
            .FieldByName("dtInicioMovto").AsDate = "00:00:00"
        End With

    End Sub

    Public Sub sbbButtonBar_Imprime()

        Try
            If optMatricula.Value = True Then
                cmdOK_Click()
            Else
                '--------------------Iniciando a impressao--------------------'
                Call Ativa_pnlImprime(True)

                ' The array is reset to an empty column 0; a typed verba grows it to column 1,
                ' with the code in row 1 and Procuraverba's result in row 2.
                ReDim locVerbas(2, 0)
                If mskcdVerba.Text <> "" And (optValor.Value = True Or optVerba.Value = True) Then
                    ReDim locVerbas(2, VB6ArrayMethods.UBound6(locVerbas, 2) + 1)
                    locVerbas(1, VB6ArrayMethods.UBound6(locVerbas, 2)) = mskcdVerba.Text
                    locVerbas(2, VB6ArrayMethods.UBound6(locVerbas, 2)) = Procuraverba(CShort(mskcdVerba.Text), "")
                End If
                Call IncluiNovaLinhaVerba()


                ' The grid gets one row per column after index 0, using the upper bound that
                ' IncluiNovaLinhaVerba leaves.
                trgVerbas.Rows = VB6ArrayMethods.UBound6(locVerbas, 2)
                trgVerbas.Refresh(0)

                Call supVoltaCampo(chkDataInicio)
            End If
        Catch ex As Exception
            Call supTrataErro(Err)
        End Try

    End Sub

End Class
