' Groups the employees of a report into break sections by the leading levels of their lotação
' code. ObterDadosQuebraByContainer walks the employee rows and asks ObterQuebraLotacao for each
' row's break text, which it builds from the Lotacao rows cached by ObterDadosLotacao. It then
' either appends the employee to an existing section or opens a new one. Quebra, Organograma and
' SaltoPagina must be set before that call, because the cache query and the break text both read
' them. Sections build up in containerDadosEstruturados, a field, so repeated calls on the same
' instance keep adding to the earlier result.
Imports SULibrary
Imports VBLibrary.VB6Methods

Friend Class clsQuebraLotacao
    Private fieldCdOrganograma As Short
    Private fieldQuebra As Short
    Private FieldMascara As String = ""
    ''' <summary>
    ''' One row per distinct break text, holding Quebra, SaltoPagina and a nested clsContainer named
    ''' Funcionarios with CdMatricula/SqContrato rows; it is created with the instance and never
    ''' cleared.
    ''' </summary>
    Private containerDadosEstruturados As New clsContainer
    ''' <summary>
    ''' Lazy cache of the Lotacao rows for Organograma, filled on first use by ObterDadosLotacao;
    ''' changing Organograma afterwards does not reload it.
    ''' </summary>
    Private containerLotacao As clsContainer
    Private fieldIDQuebra As Integer = 0
    Private fieldSaltoPagina As Short
    ''' <summary>
    ''' Number of lotação levels that make up a break, used as the loop bound in ObterQuebraLotacao.
    ''' </summary>
    Public Property Quebra() As Short
        Get
            Quebra = fieldQuebra
        End Get
        Set(ByVal value As Short)
            fieldQuebra = value
        End Set
    End Property

    Public Property Organograma() As Short
        Get
            Organograma = fieldCdOrganograma
        End Get
        Set(ByVal value As Short)
            fieldCdOrganograma = value
        End Set
    End Property

    ''' <summary>
    ''' 1-based lotação level whose code becomes the page-break key; a value matching no level
    ''' leaves that key empty.
    ''' </summary>
    Public Property SaltoPagina() As Short
        Get
            SaltoPagina = fieldSaltoPagina
        End Get
        Set(ByVal value As Short)
            fieldSaltoPagina = value
        End Set
    End Property

    ''' <summary>
    ''' Only the first call runs the query; later calls return the same container, whose cursor the
    ''' callers move themselves.
    ''' </summary>
    Private Function ObterDadosLotacao() As clsContainer
        Dim strWhere As String = ""
        If containerLotacao Is Nothing Then
            containerLotacao = New clsContainer
            strWhere = "     SELECT * FROM Lotacao where Lotacao.cdOrganograma = " & Organograma
            strWhere = strWhere & "ORDER BY Lotacao.CdLotacao"
            containerLotacao.LoadFromSQL(strWhere, glbDatabaseEmpresaODBC)
        End If
        Return containerLotacao
    End Function

    ''' <summary>
    ''' Linear scan from the first cached row for the given code; if no row matches, the function
    ''' ends without a Return and yields Nothing.
    ''' </summary>
    Private Function BuscarDescricaoLotacao(ByVal cdLotacao As String) As String
        Dim ctrLocais As clsContainer = ObterDadosLotacao()
        ctrLocais.MoveFirst()
        While Not (ctrLocais.EOF)
            If ctrLocais.Fields("cdOrganograma").AsInteger = Organograma And ctrLocais.Fields("cdLotacao").AsString = cdLotacao Then
                Return Trim(ctrLocais.Fields("nmLotacao").AsString)
            End If
            ctrLocais.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' Maps a local to its lotação code by scanning the cache, returning the first match; with no
    ''' match it yields Nothing.
    ''' </summary>
    Private Function BuscarCdLotacao(ByVal parCdLocal As Integer) As String
        Dim ctrLocais As clsContainer = ObterDadosLotacao()
        Dim ctrLotacao As New clsContainer
        ctrLocais.MoveFirst()
        While Not (ctrLocais.EOF)
            If ctrLocais.Fields("cdOrganograma").AsInteger = Organograma And ctrLocais.Fields("cdLocal").AsString = parCdLocal Then
                Return ctrLocais.Fields("CdLotacao").AsString
            End If
            ctrLocais.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' Each employee row must carry CdMatricula, SqContrato and CdLocal; the mask is read here
    ''' first because ObterQuebraLotacao splits codes formatted with it.
    ''' </summary>
    Public Function ObterDadosQuebraByContainer(ByVal parContainerDados As clsContainer) As clsContainer

        Dim cntrDadosQuebras As clsContainer
        Dim cdMatricula As Integer
        Dim sqContrato As Short

        FieldMascara = ProcuraMascaraLotacao(Organograma)

        parContainerDados.MoveFirst()
        While Not (parContainerDados.EOF)
            cdMatricula = parContainerDados.Fields("CdMatricula").AsInteger
            sqContrato = parContainerDados.Fields("SqContrato").AsInteger
            cntrDadosQuebras = ObterQuebraLotacao(parContainerDados.Fields("CdLocal").AsInteger)
            ' The full break text is the grouping key, so locals whose codes share the same
            ' leading Quebra levels land in one section.
            If ExisteQuebra(cntrDadosQuebras.Fields("Quebra").AsString) Then
                AdicionaFuncionario(cntrDadosQuebras.Fields("Quebra").AsString, cdMatricula, sqContrato)
            Else
                AdicionaQuebra(cntrDadosQuebras.Fields("Quebra").AsString, cntrDadosQuebras.Fields("SaltoPagina").AsString, cdMatricula, sqContrato)
            End If
            parContainerDados.MoveNext()
        End While
        Return containerDadosEstruturados
    End Function

    ''' <summary>
    ''' Opens a section and its employee sub-container in one step, so every section starts with
    ''' exactly one employee.
    ''' </summary>
    Private Sub AdicionaQuebra(ByVal parQuebra As String, ByVal parSaltoPagina As String, ByVal parCdMatricula As Integer, ByVal parSqContrato As Short)
        containerDadosEstruturados.Insert()
        containerDadosEstruturados.Fields("Quebra").AsString = parQuebra
        containerDadosEstruturados.Fields("SaltoPagina").AsString = parSaltoPagina
        containerDadosEstruturados.Fields("Funcionarios").AsObject = New clsContainer
        containerDadosEstruturados.Fields("Funcionarios").AsObject.Insert()
        containerDadosEstruturados.Fields("Funcionarios").AsObject("CdMatricula").AsInteger = parCdMatricula
        containerDadosEstruturados.Fields("Funcionarios").AsObject("SqContrato").AsInteger = parSqContrato
    End Sub

    ''' <summary>
    ''' Leaves the cursor on the matching row, or at EOF when none matches.
    ''' </summary>
    Private Function ExisteQuebra(ByVal parQuebra As String) As Boolean
        Dim blnExisteQuebra As Boolean = False
        containerDadosEstruturados.MoveFirst()
        While Not containerDadosEstruturados.EOF
            If parQuebra = containerDadosEstruturados.Fields("Quebra").AsString Then
                blnExisteQuebra = True
                Exit While
            End If
            containerDadosEstruturados.MoveNext()
        End While
        Return blnExisteQuebra
    End Function

    ''' <summary>
    ''' Repeats the scan instead of relying on ExisteQuebra's cursor position, then inserts into the
    ''' first section with this text.
    ''' </summary>
    Private Sub AdicionaFuncionario(ByVal parQuebra As String, ByVal parCdMatricula As Integer, ByVal parSqContrato As Short)
        containerDadosEstruturados.MoveFirst()
        While Not containerDadosEstruturados.EOF
            If parQuebra = containerDadosEstruturados.Fields("Quebra").AsString Then
                containerDadosEstruturados.Fields("Funcionarios").AsObject.Insert()
                containerDadosEstruturados.Fields("Funcionarios").AsObject("CdMatricula").AsInteger = parCdMatricula
                containerDadosEstruturados.Fields("Funcionarios").AsObject("SqContrato").AsInteger = parSqContrato
                Exit While
            End If
            containerDadosEstruturados.MoveNext()
        End While
    End Sub

    ''' <summary>
    ''' Returns a one-row container whose Quebra field is an HTML-style multi-line label, one "code
    ''' - name&lt;br&gt;" line per level, and whose SaltoPagina field holds the unmasked code of the
    ''' chosen level.
    ''' </summary>
    Private Function ObterQuebraLotacao(ByVal parCdLocal As Short) As clsContainer
        Dim ctrResultado As New clsContainer
        Dim strLotacao As String = ""
        Dim strSaltoPagina As String = ""
        Dim varLotacao = Nothing
        Dim varDescricaoLotacao As String
        Dim varListaLotacao() As String
        Dim varCdLotacao As String = ""
        Dim varMascaraTmp = Nothing
        Dim varCdLotacaoTmp = Nothing
        Dim varChar As Short
        Dim intPosicao As Short = 0

        varCdLotacao = BuscarCdLotacao(parCdLocal)
        ' Applying the mask and splitting on "." gives one entry per level; if the masked code
        ' were 01.02.03, the list would be 01, 02 and 03.
        varListaLotacao = Split6(supEditaMascara(varCdLotacao, FieldMascara), ".")

        For varChar = 0 To Quebra - 1
            intPosicao = varChar + 1
            varLotacao = varListaLotacao(varChar)
            If varChar = 0 Then
                varDescricaoLotacao = BuscarDescricaoLotacao(varLotacao)
                strLotacao = varLotacao & " - " & varDescricaoLotacao & "<br>"
                varMascaraTmp = varLotacao
            Else
                ' Each level's code is the previous level's unmasked code plus this segment, so
                ' with segments 01 and 02 the second level is looked up as 0102 and shown
                ' re-masked.
                varLotacao = varMascaraTmp & varLotacao
                varDescricaoLotacao = BuscarDescricaoLotacao(varLotacao)
                varCdLotacaoTmp = supEditaMascara(varLotacao, FieldMascara)
                strLotacao = strLotacao & (varCdLotacaoTmp & " - " & varDescricaoLotacao & "<br>")
                varMascaraTmp = varLotacao
            End If
            ' intPosicao is the 1-based level, so SaltoPagina = 2 keeps the code built on the
            ' second pass.
            If SaltoPagina = intPosicao Then
                strSaltoPagina = varLotacao
            End If
        Next varChar
        ctrResultado.Insert()
        ctrResultado.Fields("Quebra").AsString = strLotacao
        ctrResultado.Fields("SaltoPagina").AsString = strSaltoPagina
        Return ctrResultado
    End Function

End Class
