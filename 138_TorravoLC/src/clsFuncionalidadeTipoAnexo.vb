' Loads one row of FUNCIONALIDADE_TIPO_ANEXO (ID, code and function description) into three
' private fields. It can look the row up by ID, or by code within one process type through the
' PARAMETRO_DESP_FUNCIONALIDADE and PARAMETRO_VINCULO_DESPESA links. Both loading constructors
' build a SELECT and pass it to CarregaObjetoSql, which copies the first row returned or resets
' the fields when none comes back. consultaF2 sets the shared lookup globals and shows one process
' type's rows in a selection grid. When a row is picked, it builds a new instance from the two
' returned values through the code-and-type constructor.
Imports VBLibrary
Imports SULibrary
Imports [AS].PainelProcesso

Public Class clsFuncionalidadeTipoAnexo

    Private glfid As Integer
    Private glfCodigo As Integer

    Private glfDescricaoFuncao As String

    Public Sub New()
        glfid = 0
        glfCodigo = 0
        glfDescricaoFuncao = String.Empty
    End Sub
    ''' <summary>
    ''' The ID is concatenated into the SQL text as a number; an ID with no matching row leaves the
    ''' object at 0 and String.Empty through CarregaObjetoSql.
    ''' </summary>
    Public Sub New(pIdFuncionalidade As Integer)
        Dim SQL As String = "SELECT F.ID , F.CODIGO , F.DESCRICAO_FUNCAO FROM FUNCIONALIDADE_TIPO_ANEXO F WHERE ID = " & pIdFuncionalidade

        CarregaObjetoSql(SQL)
    End Sub
    ''' <summary>
    ''' Matches on both F.CODIGO and the process type; if several parameter links match, only the
    ''' first row read is kept.
    ''' </summary>
    Public Sub New(pCodigoFuncionalidade As Integer, pCodigoTipoProcesso As Integer)
        Dim SQL As String = "SELECT F.ID , F.CODIGO , F.DESCRICAO_FUNCAO FROM FUNCIONALIDADE_TIPO_ANEXO F
                                 INNER JOIN PARAMETRO_DESP_FUNCIONALIDADE PF
                                    ON PF.ID_FUNCIONALIDADE = F.ID
                                 INNER JOIN PARAMETRO_VINCULO_DESPESA P
                                    ON P.ID = PF.ID_PARAMETRO_VINCULO_DESPESA
                                 WHERE P.CODIGO_TIPO_PROCESSO = " & pCodigoTipoProcesso & "
                                   AND F.CODIGO = " & pCodigoFuncionalidade

        CarregaObjetoSql(SQL)
    End Sub

    ''' <summary>
    ''' Only the first row is read. When supConsultaSQL itself returns False, the fields keep what
    ''' they had, which for the two loading constructors means 0 and Nothing rather than
    ''' String.Empty.
    ''' </summary>
    Private Sub CarregaObjetoSql(pSql As String)
        Dim rst As DAORecordset

        If supConsultaSQL(pSql, 512, glbDataBaseODBC, rst) Then

            If Not rst.EOF Then
                glfid = rst("ID").Value
                glfCodigo = rst("CODIGO").Value
                glfDescricaoFuncao = rst("DESCRICAO_FUNCAO").Value.ToString


            Else
                glfid = 0
                glfCodigo = 0
                glfDescricaoFuncao = String.Empty
            End If
        End If
    End Sub

    Property id As Integer
        Set(value As Integer)
            glfid = value
        End Set
        Get
            id = glfid
        End Get
    End Property
    Property codigo As Integer
        Set(value As Integer)
            glfCodigo = value
        End Set
        Get
            codigo = glfCodigo
        End Get
    End Property
    Property DescricaoFuncao As String
        Set(value As String)
            glfDescricaoFuncao = value
        End Set
        Get
            DescricaoFuncao = glfDescricaoFuncao
        End Get
    End Property

    ''' <summary>
    ''' An empty glbNomeTabela together with the container passed to supConsultaTabelaContainer
    ''' means the grid is fed from vSql; CODIGOTIPO is aliased so it can be named in glbRetorno.
    ''' </summary>
    Function consultaF2(pCodigoTipoProcesso As clsPARAMETRO_VINCULO_DESPESA.enuTipoFaseVinculoDespesa) As clsFuncionalidadeTipoAnexo

        Try
            glbTituloConsulta = "Fases do Processo"
            glbNomeTabela = ""
            glbCampo = "CODIGO DESCRICAO_FUNCAO "
            glbNomeColunas = "[Código] [Descrição]"
            glbTamanhoColunas = "10, 50"
            glbRetorno = "CODIGOTIPO CODIGO"
            Dim pCodigo As Integer
            Dim pcodTipo As Integer
            Dim vSql As String = "SELECT F.ID ,F.CODIGO AS CODIGO, F.DESCRICAO_FUNCAO AS DESCRICAO_FUNCAO , P.CODIGO_TIPO_PROCESSO  AS CODIGOTIPO
                        FROM FUNCIONALIDADE_TIPO_ANEXO F
                       INNER JOIN PARAMETRO_DESP_FUNCIONALIDADE PF
                          ON PF.ID_FUNCIONALIDADE = F.ID
                       INNER JOIN PARAMETRO_VINCULO_DESPESA P
                          ON P.ID = PF.ID_PARAMETRO_VINCULO_DESPESA
                       WHERE P.CODIGO_TIPO_PROCESSO = " & pCodigoTipoProcesso


            glbConnect = glbDataBaseODBC.Connect

            ' The lookup form is set to width 9500 only when the ConsultaBancoDados temporary
            ' property is null.
            If IsNull(glbGenericas.PropriedadeTemporaria("ConsultaBancoDados")) Then
                frmConsultaTabela.Width = 9500
            End If

            Dim Cont As New clsContainer
            Cont.LoadFromSQL(vSql, Nothing, 0, False)
            supConsultaTabelaContainer(Cont, 0)
            ' The two supRetiraRetorno calls are read in sequence, first into pCodigo and then
            ' into pcodTipo, and that order decides which value reaches which constructor argument
            ' below.
            pCodigo = supRetiraRetorno()
            pcodTipo = supRetiraRetorno()

            ' An empty glbItemSelect means nothing was picked, so Nothing is returned; when an
            ' exception is caught, a translated message is shown and the function also returns
            ' Nothing.
            If glbItemSelect <> "" Then
                consultaF2 = New clsFuncionalidadeTipoAnexo(pcodTipo, pCodigo)
            Else
                consultaF2 = Nothing
            End If

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
End Class
