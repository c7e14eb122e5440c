Imports SULibrary
Imports [AS].Comum

Partial Public Module modLCLIB

    ''' <summary>
    ''' The modality (cdTipoModalidade) of a process, 0 when it is not found.
    ''' </summary>
    Public Function ProcuraModalidade(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parCdTipoProcesso As Short) As Short
        Dim rsModalidade As DAORecordset = Nothing
        Try
            glbSQL = "SELECT cdTipoModalidade FROM ProcessoLicitatorio WHERE dtAnoProcesso = " & pardtAnoProcesso & _
                     " AND nrProcesso = " & parNrProcesso & " AND cdTipoProcesso = " & parCdTipoProcesso
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsModalidade) Then Exit Function
            If Not rsModalidade.EOF Then ProcuraModalidade = CShort(Val(rsModalidade("cdTipoModalidade").Value & ""))
            rsModalidade.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' The state (sigla) of the city hall the database belongs to, from its Prefeitura row; "" when
    ''' there is none.
    ''' </summary>
    Public Function ProcuraEstadoPrefeitura() As String
        Dim rsPrefeitura As DAORecordset = Nothing
        ProcuraEstadoPrefeitura = ""
        Try
            If Not supCreateRecordset("SELECT sgUF FROM Prefeitura", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsPrefeitura) Then Exit Function
            If Not rsPrefeitura.EOF Then ProcuraEstadoPrefeitura = Trim(rsPrefeitura("sgUF").Value & "")
            rsPrefeitura.Close()
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Sets glbNivelOrgao, glbNivelUnidade and glbNivelDepartamento to the number of digits an
    ''' organ code has at its first three levels in the year's mask (ProcuraMascaraOrgao): with
    ''' "99.99.999", 2, 4 and 7. A mask with fewer levels repeats its last length.
    ''' </summary>
    Public Sub subRetornaNivelOrgaoUnidadeDepartamento(ByVal parAnoExercicio As Short)
        Dim locNiveis As New List(Of Short)
        Dim locDigitos As Short = 0
        For Each locCaracter As Char In CStr(ProcuraMascaraOrgao(CStr(parAnoExercicio)) & "")
            If Char.IsLetterOrDigit(locCaracter) Then
                locDigitos += 1S
            ElseIf locDigitos > 0 AndAlso (locNiveis.Count = 0 OrElse locNiveis(locNiveis.Count - 1) <> locDigitos) Then
                locNiveis.Add(locDigitos)
            End If
        Next
        If locDigitos > 0 AndAlso (locNiveis.Count = 0 OrElse locNiveis(locNiveis.Count - 1) <> locDigitos) Then locNiveis.Add(locDigitos)
        If locNiveis.Count = 0 Then locNiveis.Add(0)
        glbNivelOrgao = locNiveis(0)
        glbNivelUnidade = locNiveis(Math.Min(1, locNiveis.Count - 1))
        glbNivelDepartamento = locNiveis(Math.Min(2, locNiveis.Count - 1))
    End Sub

    ''' <summary>
    ''' The description of an economic category (nature of expense) in the year, "" when it has none.
    ''' </summary>
    Public Function ProcuradsCategoriaEconomica(ByVal parCdCategoriaEconomica As String, ByVal parDtAno As Short) As String
        ProcuradsCategoriaEconomica = ""
        Dim locNatureza = clsNaturezaDespesaRepository.CarregaNaturezaDespesa(parCdCategoriaEconomica, parDtAno)
        If locNatureza IsNot Nothing Then ProcuradsCategoriaEconomica = locNatureza.Descricao
    End Function

    ''' <summary>
    ''' Whether a window with this caption is already open: it is then brought to the front (and True),
    ''' so the caller does not open a second one.
    ''' </summary>
    Public Function VerificaFormularioAberto(ByVal parCaption As String) As Boolean
        For Each formulario As Form In Application.OpenForms
            If formulario.Text = parCaption Then
                If formulario.WindowState = FormWindowState.Minimized Then formulario.WindowState = FormWindowState.Normal
                formulario.Activate()
                Return True
            End If
        Next
        Return False
    End Function

    ''' <summary>
    ''' The first free code of a register (its cd&lt;table&gt; column, from 1, as 016's representatives
    ''' take theirs): "" when every code up to 999998 is taken, so the caller asks for a manual one.
    ''' </summary>
    Public Function ProcuraProximoDisponivel(ByVal parTabela As String) As String
        Dim rsCodigos As DAORecordset = Nothing
        Dim locCampo As String = "cd" & parTabela
        Dim locEsperado As Integer = 1
        If Not supCreateRecordset("SELECT " & locCampo & " FROM " & parTabela & " WHERE " & locCampo & " BETWEEN 1 AND 999998 ORDER BY " & locCampo,
                                  0, glbDatabase, glbDataBaseODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma, rsCodigos) Then Return ""
        Do While Not rsCodigos.EOF
            Dim locCodigo As Integer = CInt(rsCodigos(locCampo).Value)
            If locCodigo > locEsperado Then Exit Do
            If locCodigo = locEsperado Then locEsperado += 1
            rsCodigos.MoveNext()
        Loop
        rsCodigos.Close()
        Return If(locEsperado > 999998, "", CStr(locEsperado))
    End Function

End Module
