' Represents one row of PARAMETRO_VINCULO_DESPESA: a process-phase code, a description, an
' attachment functionality, and whether apportioning expense across items is mandatory. Lista
' builds these objects through the full constructor. GRAVA writes the functionality and the
' mandatory flag back by ID. ConsisteObrigatorieadadeRateioFases checks a row before it is saved.
' Separately, CarregaParametrosObrigatoriedadeDespesa reads the parameter row for a given process
' and sets the two validation flags, which callers read afterwards.
Imports SULibrary
Imports [AS].Comum.modEnuProcessoLC

Public Class clsPARAMETRO_VINCULO_DESPESA
    ''' <summary>
    ''' These integer values are stored in CODIGO_TIPO_PROCESSO and are concatenated into the SQL
    ''' built by RetornaSQLFaseObrigatoriaPorTipoProcesso.
    ''' </summary>
    Enum enuTipoFaseVinculoDespesa
        Afastamento = 1
        Licitatorio = 2
    End Enum
    Private glfID As Integer
    Private glfDESCRICAO As String
    Private glfOBRIGATORIO As Boolean
    Private glfCODIGO As enuTipoFaseVinculoDespesa
    Private glfFuncionalidad As clsFuncionalidadeTipoAnexo
    ''' <summary>
    ''' This flag and the next are set only by CarregaParametrosObrigatoriedadeDespesa; the
    ''' constructors and Lista leave them False.
    ''' </summary>
    Private glfExecutaValidacaoVinculoDespesaEdital As Boolean
    Private glfExecutaValidacaoRateioDespesaEntreItens As Boolean
    Public Property executaValidacaoRateioDespesaEntreItens() As Boolean
        Get
            Return glfExecutaValidacaoRateioDespesaEntreItens
        End Get
        Set(ByVal Value As Boolean)
            glfExecutaValidacaoRateioDespesaEntreItens = Value
        End Set
    End Property

    Public Property executaValidacaoVinculoDespesaEdital() As Boolean
        Get
            Return glfExecutaValidacaoVinculoDespesaEdital
        End Get
        Set(ByVal Value As Boolean)
            glfExecutaValidacaoVinculoDespesaEdital = Value
        End Set
    End Property

    Sub New()

    End Sub


    ''' <summary>
    ''' The integer pCodigo converts implicitly to the enum. pObrigatorio comes from the
    ''' RATEIO_ITENS_OBRIGATORIO column.
    ''' </summary>
    Sub New(ByVal pID As Integer, ByVal pCodigo As Integer, ByVal pDescricao As String, ByVal pID_Funcionalidade As Integer,
            ByVal pObrigatorio As Boolean)

        ID = pID
        CODIGO = pCodigo
        DESCRICAO = pDescricao
        Me.OBRIGATORIO = CBool(pObrigatorio)
        ' For an Integer, Nothing means 0, so a functionality ID of 0 falls to the parameterless
        ' clsFuncionalidadeTipoAnexo constructor.
        If pID_Funcionalidade <> Nothing Then
            Funcionalidade = New clsFuncionalidadeTipoAnexo(pID_Funcionalidade)
        Else
            Funcionalidade = New clsFuncionalidadeTipoAnexo()
        End If
    End Sub

    Property CODIGO As enuTipoFaseVinculoDespesa
        Get
            Return glfCODIGO
        End Get
        Set(ByVal value As enuTipoFaseVinculoDespesa)
            glfCODIGO = value
        End Set
    End Property
    Property ID() As Integer
        Get
            Return glfID
        End Get
        Set(ByVal value As Integer)
            glfID = value
        End Set
    End Property

    Property DESCRICAO() As String
        Get
            Return glfDESCRICAO
        End Get
        Set(ByVal value As String)
            glfDESCRICAO = value
        End Set
    End Property

    Property Funcionalidade() As clsFuncionalidadeTipoAnexo
        Get
            Return glfFuncionalidad
        End Get
        Set(ByVal value As clsFuncionalidadeTipoAnexo)
            glfFuncionalidad = value
        End Set
    End Property

    Property OBRIGATORIO() As Boolean
        Get
            Return glfOBRIGATORIO
        End Get
        Set(ByVal value As Boolean)
            glfOBRIGATORIO = value
        End Set
    End Property

    ''' <summary>
    ''' Returns an empty list for an empty table. It returns Nothing when the query fails, and also
    ''' when an exception is handled by supTrataErro, because the function then ends without an
    ''' explicit return.
    ''' </summary>
    Function Lista() As List(Of clsPARAMETRO_VINCULO_DESPESA)
        Dim rst As VBLibrary.DAORecordset
        Dim retorno As New List(Of clsPARAMETRO_VINCULO_DESPESA)
        Try


            If Not SULibrary.modSUSQL.supConsultaSQL("SELECT ID,CODIGO_TIPO_PROCESSO, DESCRICAO_TIPO_PROCESSO, ID_FUNCIONALIDADE ,RATEIO_ITENS_OBRIGATORIO From PARAMETRO_VINCULO_DESPESA",
                                                     0, SULibrary.modSUSQL.glbDataBaseODBC, rst) Then
                Return Nothing
            End If

            While Not rst.EOF


                ' The field values are passed as the recordset returns them and converted to the
                ' constructor's parameter types on the call.
                retorno.Add(New clsPARAMETRO_VINCULO_DESPESA(rst("ID").Value, rst("CODIGO_TIPO_PROCESSO").Value, rst("DESCRICAO_TIPO_PROCESSO").Value.ToString, rst("ID_FUNCIONALIDADE").Value, rst("RATEIO_ITENS_OBRIGATORIO").Value))
                rst.MoveNext()
            End While
            Return retorno
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' Only builds the query text; the caller runs it. For example, Licitatorio produces "... WHERE
    ''' CODIGO_TIPO_PROCESSO = 2".
    ''' </summary>
    Function RetornaSQLFaseObrigatoriaPorTipoProcesso(ByVal parTipoProcesso As enuTipoFaseVinculoDespesa) As String

        Try
            RetornaSQLFaseObrigatoriaPorTipoProcesso = "SELECT ID_FUNCIONALIDADE ,RATEIO_ITENS_OBRIGATORIO FROM PARAMETRO_VINCULO_DESPESA WHERE CODIGO_TIPO_PROCESSO = " & CInt(parTipoProcesso)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Function

    ''' <summary>
    ''' CInt(True) is -1 in VB, so a mandatory row is written as RATEIO_ITENS_OBRIGATORIO = -1. That
    ''' is the value tested in CarregaParametrosObrigatoriedadeDespesa. Funcionalidade must be set,
    ''' because its codigo is read here; any exception returns False.
    ''' </summary>
    Function GRAVA() As Boolean
        Try
            Return supExecutaSQL("UPDATE PARAMETRO_VINCULO_DESPESA Set ID_FUNCIONALIDADE =" & glfFuncionalidad.codigo &
                                 ", RATEIO_ITENS_OBRIGATORIO = " & CInt(glfOBRIGATORIO) & " WHERE ID = " & glfID, 512, SULibrary.modSUSQL.glbDataBaseODBC)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Flags are changed only on the paths below. If the functionality is neither Edital,
    ''' HOMOLOGACAO nor DeliberacaoSup, they keep their previous values.
    ''' </summary>
    Sub CarregaParametrosObrigatoriedadeDespesa(ByVal parProcesso As clsProcessoLicitatorio, ByVal parNomeFuncionalidade As enuFuncTipoAnexo,
                                                Optional ByVal parPropostaDigitadaDispensaPorLimiteSimples As Boolean = False)

        Dim lstysCampos As New clsContainer
        Try
            'VALIDA SE OS CAMPOS DE VINCULO DA DESPESA NA  ESTAO SERO OBRIGATORIOS. NO BALCO DE APOIO (PEGAR EM TIPO_PROCESSO)
            If (parProcesso.cdTipoProcesso = enuTipoProcesso.Afastamento And parProcesso.cdTipoModalidade = enuTipoModalidade.LeilaoOal And parProcesso.EhRegistroPreco = True) Or
                (parProcesso.cdTipoProcesso = enuTipoProcesso.Afastamento And parProcesso.cdTipoModalidade = enuTipoModalidade.RDC And parProcesso.EhRegistroPreco = True) Or
                (parProcesso.cdTipoProcesso = enuTipoProcesso.Afastamento And parProcesso.cdTipoModalidade = enuTipoModalidade.Tomada_de_Preco) Or
                (parProcesso.cdTipoProcesso = enuTipoProcesso.Afastamento And parProcesso.cdTipoModalidade = enuTipoModalidade.Concorrencia) Or
                (parProcesso.cdTipoProcesso = enuTipoProcesso.Afastamento And parProcesso.cdTipoModalidade = enuTipoModalidade.Convite) Then

                ' Afastamento processes skip both validations without querying the table. This
                ' applies to Tomada_de_Preco, Concorrencia and Convite, and to LeilaoOal and RDC
                ' when the process is a price registration.
                Me.executaValidacaoVinculoDespesaEdital = False
                Me.executaValidacaoRateioDespesaEntreItens = False

            Else
                ' The lookup is crossed: an Afastamento process loads the Licitatorio parameter
                ' row, and any other process loads the Afastamento row.
                Select Case parProcesso.cdTipoProcesso
                    Case enuTipoProcesso.Afastamento
                        lstysCampos.LoadFromSQL(RetornaSQLFaseObrigatoriaPorTipoProcesso(enuTipoFaseVinculoDespesa.Licitatorio), Nothing, 0, False)
                    Case Else
                        lstysCampos.LoadFromSQL(RetornaSQLFaseObrigatoriaPorTipoProcesso(enuTipoFaseVinculoDespesa.Afastamento), Nothing, 0, False)
                End Select


                'OBTEM A CONFIGURAO ATUAL PARA AS DESPESAS PARA A TELA DEFINIDA E ALTERA O COMPORTAMENDO DA TELA
                If parNomeFuncionalidade = enuFuncTipoAnexo.Edital Then
                    'OBTEM A CONFIGURAO ATUAL PARA AS DESPESAS PARA EDITAL E FORMATAO DO PROCESSO PARA GRAVAR ELE SEMPRE COMO LICITATRIO

                    If parProcesso.cdTipoProcesso = enuTipoProcesso.Licitatorio And parPropostaDigitadaDispensaPorLimiteSimples Then
                        ' A Licitatorio process typed as dispensa by simple limit turns both
                        ' validations on, regardless of the loaded row.
                        Me.executaValidacaoVinculoDespesaEdital = True
                        Me.executaValidacaoRateioDespesaEntreItens = True

                    ElseIf CInt(lstysCampos.FieldByName("ID_FUNCIONALIDADE").AsInteger) = 6 Then
                        ' Reached only when the loaded row's ID_FUNCIONALIDADE equals 6. The
                        ' edital validation is then always on, and the apportionment validation
                        ' follows the row's flag.
                        Me.executaValidacaoVinculoDespesaEdital = True
                        ' -1 matches what GRAVA writes for True, so a row saved as mandatory turns
                        ' apportionment validation on, and 0 turns it off.
                        If CInt(lstysCampos.FieldByName("RATEIO_ITENS_OBRIGATORIO").AsInteger) = -1 Then
                            Me.executaValidacaoRateioDespesaEntreItens = True
                        Else
                            Me.executaValidacaoRateioDespesaEntreItens = False
                        End If
                    Else
                        Me.executaValidacaoVinculoDespesaEdital = False
                        Me.executaValidacaoRateioDespesaEntreItens = False
                    End If


                ElseIf parNomeFuncionalidade = enuFuncTipoAnexo.HOMOLOGACAO Or parNomeFuncionalidade = enuFuncTipoAnexo.DeliberacaoSup Then
                    ' Homologation and superior deliberation turn both validations on whatever the
                    ' loaded row says.
                    Me.executaValidacaoVinculoDespesaEdital = True
                    Me.executaValidacaoRateioDespesaEntreItens = True

                End If


            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Rejects a row that is not mandatory when Funcionalidade.codigo is 2 or 3; the message ties
    ''' these codes to Homologação and Deliberação Superior. Every other combination returns True.
    ''' </summary>
    Function ConsisteObrigatorieadadeRateioFases() As Boolean
        Try

            ' AndAlso stops the check for a mandatory row before Funcionalidade is read.
            If Me.OBRIGATORIO = False AndAlso (Funcionalidade.codigo = 2 Or Funcionalidade.codigo = 3) Then  '16713
                supMsgBox("Gravação não permitida. Para as fases de Homologação e Deliberação Superior, o rateio dos itens é obrigatório.", vbExclamation, "")
                Return False
            Else
                Return True
            End If

        Catch ex As Exception
            ' Any exception also returns False, so a failed check never reads as passing.
            supTrataErro(Err, Nothing)
            Return False
        End Try
    End Function


End Class
