' Sits between a caller's grid container and clsTCSPVinculoDAL. It loads the VERBA list joined to
' TCSP_VERBAS_VINCULO and checks edited rows. It saves rows through the DAL and deletes the IDs
' queued by IdExcluido. Lookup and validation outcomes come back through DsMensagem or through a
' result container that holds a row and a column position. Queued deletions live in
' glfIdExcluidos, which ObtemListaVinculo empties, so they last only until the list is reloaded.
Imports GP.SQLAdo
Imports GP.DAO
Imports SULibrary.SQL

Friend Class clsTCSPVinculoBLL

    Dim glfCdVinculo As Short
    Dim glfidVinculo As String = ""
    Dim glfDsVerba As String = ""
    Dim glfDsMensagem As String = ""
    Dim glfcdVerba As Short
    ''' <summary>
    ''' Queue of link IDs awaiting deletion, with one integer field named ID that is defined in the
    ''' constructor before IdExcluido ever inserts.
    ''' </summary>
    Dim glfIdExcluidos As New SULibrary.clsContainer
    Dim glfObjVinculoDAL As New clsTCSPVinculoDAL

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    Private Sub Class_Initialize_VB6()
        glfIdExcluidos.AddField("ID", SULibrary.enuContainerDataType.ftInteger)
    End Sub


    Public Property DsVerba() As String
        Get
            Return glfDsVerba
        End Get
        Set(ByVal value As String)
            glfDsVerba = value
        End Set
    End Property


    Public Property DsMensagem() As String
        Get
            Return glfDsMensagem
        End Get
        Set(ByVal value As String)
            glfDsMensagem = value
        End Set
    End Property
    Public Sub IdExcluido(parID As Integer)
        glfIdExcluidos.Insert()
        glfIdExcluidos.FieldByName("ID").AsInteger = parID
    End Sub

    ''' <summary>
    ''' On an empty result it returns False and puts the text for the caller in DsMensagem.
    ''' Otherwise it fills DsVerba and returns True.
    ''' </summary>
    Public Function ObtemDsVerba(ByVal parcdVerba As Short) As Boolean
        Dim objvinculo As SULibrary.clsContainer
        objvinculo = glfObjVinculoDAL.ObtemDsVerba(parcdVerba)
        ObtemDsVerba = False
        If Not objvinculo.EOF Then
            DsVerba = objvinculo.FieldByName("DsVerba").AsString
            ObtemDsVerba = True
        Else
            DsMensagem = "Verba não encontrada."
            ObtemDsVerba = False
        End If
        objvinculo = Nothing
    End Function

    Public Function ObtemListaVinculo() As SULibrary.clsContainer
        ' Queued IDs belong to the previously loaded list, so they are discarded on every reload.
        glfIdExcluidos.DeleteAll()
        Return glfObjVinculoDAL.ObtemListaVinculo()
    End Function

    ''' <summary>
    ''' Before each Grava call, the row's fields are copied into the single shared DAL object, which
    ''' then inserts or updates based on ID. The first failed save ends the function with the
    ''' default False, and rows saved before it stay written.
    ''' </summary>
    Public Function Grava(ByVal parDados As SULibrary.clsContainer) As Boolean
        parDados.MoveFirst()
        Do Until parDados.EOF
            ' The integer is converted to Boolean, so only rows with a nonzero CdVerba are saved
            ' and rows whose CdVerba is 0 are skipped.
            If parDados.FieldByName("CdVerba").AsInteger Then
                glfObjVinculoDAL.ID = parDados.FieldByName("ID").AsInteger
                glfObjVinculoDAL.cdVerba = parDados.FieldByName("CdVerba").AsInteger
                glfObjVinculoDAL.cdVerbaTCE = parDados.FieldByName("CODIGO_TCE").AsInteger
                glfObjVinculoDAL.inCalculo = parDados.FieldByName("INDICADOR_CALCULO").AsInteger
                glfObjVinculoDAL.verbaComplementar = parDados.FieldByName("COMPLEMENTAR").AsInteger
                If Not glfObjVinculoDAL.Grava() Then
                    Exit Function
                End If
            End If
            parDados.MoveNext()
        Loop
        Return True
    End Function

    ''' <summary>
    ''' verifica se é uma verba de hora extra ou se possui dados inválidos
    ''' </summary>
    ''' <returns>boooleano True para hora extra válida</returns>
    ''' <remarks>25/07/2014</remarks>
    ''' 
    Public Function EhVerbaVerbaHoraExtra(ByVal cdVerba As Integer) As Boolean

        Dim rsVerba As VBLibrary.DAORecordset
        Try

            Dim retorno As New Boolean
            retorno = True
            modRotinasComExcessao.funConsultaSQLEx("SELECT TpReferencia,CdFormula FROM VERBA WHERE CdVerba = " & cdVerba, 0, modComum.glbDatabaseEmpresaODBC, rsVerba)

            ' A code passes only when TpReferencia is "H" and CdFormula is nonzero. For example,
            ' "H" with formula 0 returns False.
            If rsVerba("TpReferencia").Value <> "H" Or rsVerba("CdFormula").Value = 0 Then
                retorno = False
            End If
            Return retorno

        Catch ex As Exception
            Throw New Exception("Erro ao validar a verba de hora extra", ex)
        Finally
            ' Runs on both paths, so the recordset is closed before either the result or the
            ' wrapped exception leaves.
            rsVerba.Close()
        End Try

    End Function
    ''' <summary>
    ''' Checks only rows that are not complementary and have CODIGO_TCE 107. The one-row result
    ''' starts with EhVerbaHrExtra True. The first failing row sets it to False, adds the message,
    ''' records its Index in Linha and column 4, and stops the scan.
    ''' </summary>
    Public Function EhVerbaVerbaHoraExtra(ByVal parDados As SULibrary.clsContainer) As SULibrary.clsContainer
        Dim objRetorno As New SULibrary.clsContainer
        objRetorno.Insert()
        objRetorno.Fields("EhVerbaHrExtra").AsBoolean = True
        Try

            parDados.MoveFirst()
            Do While Not parDados.EOF
                If (Not parDados.Fields("COMPLEMENTAR").AsBoolean And parDados.Fields("CODIGO_TCE").AsInteger = 107) Then
                    If Not EhVerbaVerbaHoraExtra(parDados.Fields("cdVerba").AsInteger) Then
                        objRetorno.Fields("EhVerbaHrExtra").AsBoolean = False
                        objRetorno.Fields("Menssagem").AsString = "Verbas configuradas para hora extra devem possuir referência em horas e conter uma fórmula."
                        objRetorno.Fields("Linha").AsInteger = parDados.Index
                        objRetorno.Fields("Coluna").AsInteger = 4
                        Exit Do
                    End If
                End If
                parDados.MoveNext()
            Loop
            Return objRetorno

        Catch ex As Exception
            Throw New Exception("Erro ao validar a verba de hora extra", ex)
        End Try

    End Function
    ''' <summary>
    ''' True means a value is missing, not that the data is valid. For example, a row with
    ''' CODIGO_TCE 5 and INDICADOR_CALCULO 0 returns True with its Index in parLinha. An empty
    ''' container returns False and leaves both ByRef values untouched.
    ''' </summary>
    Public Function ValidaCampoObrigatorio(parDados As SULibrary.clsContainer, ByRef parLinha As Short, ByRef parColuna As Short) As Boolean
        Dim blnRetorno As Boolean = False
        parDados.MoveFirst()
        Do While Not parDados.EOF
            If parDados.FieldByName("CODIGO_TCE").AsInteger <> 0 And parDados.FieldByName("INDICADOR_CALCULO").AsInteger = 0 Then
                DsMensagem = "Este campo tem conteúdo obrigatório."
                parLinha = parDados.Index
                parColuna = 4
                blnRetorno = True
                Exit Do
            End If
            parDados.MoveNext()
        Loop
        Return blnRetorno
    End Function
    ''' <summary>
    ''' Deletes queued IDs in insertion order. The first DAL failure returns False, IDs already
    ''' deleted stay deleted, and the queue is not cleared.
    ''' </summary>
    Public Function Exclui() As Boolean
        glfIdExcluidos.MoveFirst()
        Do Until glfIdExcluidos.EOF
            If Not glfObjVinculoDAL.Exclui(glfIdExcluidos.FieldByName("ID").AsInteger) Then
                Exit Function
            End If
            glfIdExcluidos.MoveNext()
        Loop
        Return True
    End Function

End Class
