' Loads, lists and validates location records whose rows are versioned by effective date
' (DtVigencia), resolving a code to its newest version on or before a reference date. Inicializa
' fills the private fields from that version, and the properties expose them.
' ValidaLocalizacaoDigitada calls Inicializa first, checks the loaded fields, and ends with
' ValidaPermissaoUGLocal for the user's permission on the linked management unit.
' ConsultaF2LocalReduzidoUG builds a grid lookup through a clsConsultaF2 instance, which
' MontaConsultaf2 configures only after it has been created.
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports VBLibrary
Imports VBLibrary.clsDataConst
Imports SULibrary

Imports [AS].Comum
Imports [AS].Comum.modXLIB
Imports [AS].Comum.clsConsultaF2.enuTipoConsultaF2

Public Class clsLocalizacao

#Region "Membros de dados"

    ''Para ativar/desativar a localização
    Friend Enum enuSituacaoLocalizacao
        ''' <summary>
        ''' Numbering starts at 1, so Ativada is 2 and Desativada is 3, and an unassigned variable
        ''' of this type (value 0) matches no member.
        ''' </summary>
        Nao_Informada = 1
        Ativada
        Desativada
    End Enum

    Friend Enum enuFiltroPesquisaLocalizacao
        ''' <summary>
        ''' Also starts at 1: Por_Ano is 2 and Por_Data is 3, and 0 matches no member.
        ''' </summary>
        Nao_Informado = 1
        Por_Ano
        Por_Data
    End Enum

    ''' <summary>
    ''' Backing fields that Inicializa fills from one versioned row of Localizacao; until it
    ''' succeeds they hold their defaults or whatever the setters stored.
    ''' </summary>
    Private glfcdLocalReduzido As Integer
    Private glfcdLocalizacao As String = "" 'Valor
    Private glfDsLocalizacao As String = "" 'Valor
    Private glfNrNivel As Byte
    Private glfInNatureza As String = "" 'Valor
    Private glfSgLocalizacao As String = "" 'Valor
    Private glfInInativa As Short
    Private glfDtAnoExercicio As Short
    Private glfInLocalRespManutPatrimonio As Short
    Private glfInInclusao As Short
    Private glfInBaixa As Short
    Private glfInReavaliacao As Short
    Private glfInDisponibilizaLocalizacaoEDcetil As Short
    Private glfDtAnoExercio As Short
    Private glfCdUnidadeGestora As Short

    Private glfDtVigencia As Date 'Valor
    Private glfIdSituacao As String = "" 'Valor
    Private glfCdOrgaoReduzido As Short
    ''' <summary>
    ''' Masked code built by FormataCodigo; only a successful Inicializa sets it, so FormatadoCodigo
    ''' is empty before that.
    ''' </summary>
    Private glfCdLocalizacaoFormat As String = ""

    ''' <summary>
    ''' Lookup object recreated on each ConsultaF2LocalReduzidoUG call; MontaConsultaf2 writes to
    ''' it, so it must exist first.
    ''' </summary>
    Private glfConsultaF2 As clsConsultaF2


#End Region

#Region "Propriedades"

    Public Property cdUnidadeGestora As Short
        Get
            cdUnidadeGestora = glfCdUnidadeGestora
        End Get
        Set(valor As Short)
            glfCdUnidadeGestora = valor
        End Set
    End Property

    Public Property cdLocalReduzido As Integer
        Get
            cdLocalReduzido = glfcdLocalReduzido
        End Get
        Set(ByVal Valor As Integer)
            glfcdLocalReduzido = Valor
        End Set
    End Property

    Public Property cdLocalizacao As String
        Get
            cdLocalizacao = glfcdLocalizacao
        End Get
        Set(ByVal Valor As String)
            glfcdLocalizacao = Valor
        End Set
    End Property

    Public Property dsLocalizacao As String
        Get
            dsLocalizacao = glfDsLocalizacao
        End Get
        Set(ByVal Valor As String)
            glfDsLocalizacao = Valor
        End Set
    End Property

    Public Property NrNivel As Byte
        Get
            NrNivel = glfNrNivel
        End Get
        Set(ByVal Valor As Byte)
            glfNrNivel = Valor
        End Set
    End Property

    Public Property SgLocalizacao As String
        Get
            SgLocalizacao = glfSgLocalizacao
        End Get
        Set(ByVal Valor As String)
            glfSgLocalizacao = Valor
        End Set
    End Property


    Public Property InNatureza As String
        Get
            InNatureza = glfInNatureza
        End Get
        Set(ByVal Valor As String)
            glfInNatureza = Valor
        End Set
    End Property

    Public Property InInativa As String

        Get
            InInativa = glfInInativa
        End Get
        Set(ByVal Valor As String)
            glfInInativa = Valor
        End Set
    End Property

    Public Property DtVigencia As Date
        Get
            DtVigencia = glfDtVigencia
        End Get
        Set(ByVal Valor As Date)
            glfDtVigencia = Valor
        End Set
    End Property


    ''' <summary>
    ''' Holds 'A' or 'D' after Inicializa, which maps the numeric IdSituacao column (0 to 'A',
    ''' anything else to 'D'); ValidaLocalizacaoDigitada tests for 'D'.
    ''' </summary>
    Public Property IdSituacao As String
        Get
            IdSituacao = glfIdSituacao
        End Get
        Set(ByVal Valor As String)
            glfIdSituacao = Valor
        End Set
    End Property

    Public ReadOnly Property FormatadoCodigo As String
        Get
            FormatadoCodigo = glfCdLocalizacaoFormat
        End Get
    End Property

    Public ReadOnly Property FormatadoCodigoDescricao As String
        Get
            ' Joins the masked code and the description with " - ", so a masked code M and the
            ' description Sala give "M - Sala".
            FormatadoCodigoDescricao = glfCdLocalizacaoFormat & " - " & glfDsLocalizacao
        End Get
    End Property

    ''' <summary>
    ''' Applies the location mask read from a new clsParametrosGerais to the raw code through
    ''' supEditaMascara, on every call.
    ''' </summary>
    Private Function FormataCodigo() As String
        Dim mobjParametrosGerais As New clsParametrosGerais

        Return supEditaMascara(glfcdLocalizacao, mobjParametrosGerais.MascaraLocalizacao)
    End Function


    'Retorna todos os Códigos de Localização contidos no banco de dados 
    '(considerando o último registro de cada código de localização).
    Public Sub ConsultaF2LocalReduzidoUG(pDtReferencia As Date, pCdUsuario As Short, Optional pSgUF As String = Nothing, Optional pCdUG As Short = -1)
        Dim mstrSQL As String = ""

        Try

            mstrSQL = Nothing
            ' Pads the unit code to four digits: 12 becomes '000012', and Right(...,4) keeps
            ' '0012'.
            mstrSQL &= "SELECT " & "Right('0000' + Cast(UG.CdUnidadeGestora as VarChar(4)),4) as CdUnidadeGestora, "
            mstrSQL &= "  L.CdLocalizacao, "
            mstrSQL &= "  L.InNatureza, "
            mstrSQL &= "  L.CdLocalReduzido, "
            mstrSQL &= "  L.DsLocalizacao, "
            mstrSQL &= "  L.DtVigencia, "
            ' The grid shows the status as text, with 0 as Ativado; the filter further down keeps
            ' only IdSituacao = 0.
            mstrSQL &= "  Case When L.IdSituacao = 0 Then 'Ativado' Else 'Desativado' End as IdSituacao "
            mstrSQL &= "  FROM Localizacao L "
            mstrSQL &= "  INNER JOIN UnidadeGestoraxLocalizacao UG "
            ' The unit link must carry the same effective date as the location version, so each
            ' version joins only its own unit link.
            mstrSQL &= "    ON UG.cdLocalizacao = L.cdLocalReduzido "
            mstrSQL &= "   AND UG.dtVigencia = L.dtVigencia "

            ' With a positive user code, rows are limited to units where the permission flag
            ' equals -1, which is VB's numeric True.
            If pCdUsuario > 0 Then
                mstrSQL &= "  INNER JOIN PermissaoUsuarioxUG P "
                mstrSQL &= "    ON UG.CdUnidadeGestora = P.CdUnidadeGestora "
                mstrSQL &= "  Where "
                mstrSQL &= "      P.InPossuiPermissao = -1 "
                mstrSQL &= "  AND P.CdUsuario = " & glbCdUsuario
            End If

            ' Keeps only the newest version of each reduced code that is effective on the
            ' reference date. With versions V1 < V2 <= reference < V3, V2 is chosen. A code with
            ' no version on or before the reference drops out.
            mstrSQL &= "  AND L.DtVigencia = (Select Max(L2.DtVigencia) from Localizacao L2 "
            mstrSQL &= "                        Where L.CdLocalReduzido = L2.CdLocalReduzido And "
            mstrSQL &= "                              L2.DtVigencia <= " & supRetornaDataSQL(pDtReferencia)
            mstrSQL &= "                     ) "
            mstrSQL &= "  AND L.IdSituacao = 0 "


            ' For UF "CE", rows must belong to the year of pDtReferencia; for any other UF,
            ' including Nothing, only rows with year 0 are listed.
            If pSgUF = "CE" Then
                mstrSQL &= " AND L.DtAnoExercicio = " & VB.Year(pDtReferencia)
            Else
                mstrSQL &= " AND L.DtAnoExercicio = 0"
            End If

            ' The default -1 and any value of 9990 or above leave the unit unfiltered; for
            ' example, 15 adds the filter and 9995 does not.
            If pCdUG < 9990 And pCdUG <> -1 Then
                mstrSQL &= " AND UG.CdUnidadeGestora = " & pCdUG
            End If

            mstrSQL &= " ORDER BY L.CdLocalizacao"

            'Monta a consulta F2
            glfConsultaF2 = New clsConsultaF2

            MontaConsultaf2()
            'Adiciona os campos da grid
            glfConsultaF2.AdicionaCampoLista("CdUnidadeGestora", "UG", 10, False, False)
            glfConsultaF2.AdicionaCampoLista("CdLocalizacao", "Código", 16, False, False)
            glfConsultaF2.AdicionaCampoLista("InNatureza", "Tipo", 6, False, False)
            glfConsultaF2.AdicionaCampoLista("CdLocalReduzido", "Reduzido", 9, False, False)
            glfConsultaF2.AdicionaCampoLista("DsLocalizacao", "Descrição", 35, True, False)
            glfConsultaF2.AdicionaCampoLista("DtVigencia", "Vigência", 10, False, False)
            glfConsultaF2.AdicionaCampoLista("IdSituacao", "Situação", 10, False, False)

            ' The SQL is assigned after the columns and before ExecutaConsulta shows the grid; an
            ' error anywhere above goes to supTrataErro, and the grid is not shown.
            glfConsultaF2.SQL = mstrSQL
            glfConsultaF2.Largura = "10000"

            glfConsultaF2.ExecutaConsulta(enuF2Grid)

        Catch Exception As Exception
            supTrataErro(VB.Err, Nothing)
            Exit Sub
        End Try

    End Sub

    Private Sub MontaConsultaf2()

        glfConsultaF2.TituloConsulta = "Localização"
        glfConsultaF2.NomeTabela = ""
        ' The chosen row returns its CdLocalReduzido, which is the key that Inicializa and the
        ' validators take.
        glfConsultaF2.Retorno = "CdLocalReduzido"

    End Sub

#End Region

#Region "Métodos"

    ''' <summary>
    ''' Returns True only when a version of the reduced code exists that is effective on or before
    ''' pDtReferencia. If the query cannot run, it returns False without touching the fields.
    ''' </summary>
    Public Function Inicializa(ByVal pcdLocalReduzido As Integer, ByVal pDtReferencia As Date) As Boolean
        Dim mblnAchou As Boolean = False
        Dim mrecLocalizacao As DAORecordset

        ' TOP 1 with ORDER BY DtVigencia DESC picks the newest version that is not later than the
        ' reference date.
        Try
            'Prepara SQL
            If Not supConsultaSQL(
                " SELECT Top 1 " & _
                "   CdLocalReduzido," & _
                "   CdLocalizacao," & _
                "   DsLocalizacao," & _
                "   NrNivel," & _
                "   InNatureza," & _
                "   SgLocalizacao," & _
                "   InInativa," & _
                "   InDisponibilizaLocalizacaoEDcetil," & _
                "   DtAnoExercicio," & _
                "   CdOrgaoReduzido," & _
                "   InLocalRespManutPatrimonio," & _
                "   InInclusao," & _
                "   InBaixa," & _
                "   InReavaliacao," & _
                "   CdUnidadeGestora," & _
                "   DtVigencia," & _
                "   Case When IdSituacao = 0 then 'A' Else 'D' End as IdSituacao" & _
                " FROM Localizacao " & _
                "   WHERE CdLocalReduzido = " & pcdLocalReduzido & _
                "     AND DtVigencia <= " & fugAjustaCampoSQL(pDtReferencia) & _
                " ORDER BY DtVigencia DESC", daSelect, glbDataBaseODBC, mrecLocalizacao) Then
                ' Leaving here returns False, because the function result was never set.
                Exit Function
            End If

            'Verifica se encontrou registro
            If Not mrecLocalizacao.EOF Then

                'Endereça dados
                glfcdLocalReduzido = mrecLocalizacao("CdLocalReduzido").Value
                glfcdLocalizacao = mrecLocalizacao("cdLocalizacao").Value
                glfDsLocalizacao = mrecLocalizacao("DsLocalizacao").Value
                glfNrNivel = mrecLocalizacao("NrNivel").Value
                glfInNatureza = mrecLocalizacao("InNatureza").Value
                glfSgLocalizacao = mrecLocalizacao("SgLocalizacao").Value
                glfInInativa = mrecLocalizacao("InInativa").Value
                glfDtAnoExercio = mrecLocalizacao("DtAnoExercicio").Value
                glfInLocalRespManutPatrimonio = mrecLocalizacao("InLocalRespManutPatrimonio").Value
                glfInInclusao = mrecLocalizacao("InInclusao").Value
                glfInBaixa = mrecLocalizacao("InBaixa").Value
                glfInReavaliacao = mrecLocalizacao("InReavaliacao").Value
                glfInDisponibilizaLocalizacaoEDcetil = mrecLocalizacao("InDisponibilizaLocalizacaoEDcetil").Value
                glfCdUnidadeGestora = mrecLocalizacao("CdUnidadeGestora").Value
                glfDtVigencia = CDate(mrecLocalizacao("DtVigencia").Value)
                glfIdSituacao = mrecLocalizacao("IdSituacao").Value
                glfCdOrgaoReduzido = mrecLocalizacao("CdOrgaoReduzido").Value
                ' Built last, after glfcdLocalizacao is set, because the mask is applied to that
                ' field.
                glfCdLocalizacaoFormat = FormataCodigo()

                mblnAchou = True

            End If

            'Fecha Recordset
            mrecLocalizacao.Close()

        Catch Exception As System.Exception
            supTrataErro(VB.Err, ErrorToString())
            Exit Function
        End Try

        Inicializa = mblnAchou

    End Function


    ''' <summary>
    ''' Checks a typed location in a fixed order and stops at the first failure, putting its message
    ''' in pMensagem. The order is: exists at pDtReferencia; analytic when pSomenteAnalitica is set
    ''' (nature "S" is rejected); not deactivated; linked to pCdUG; and finally the user's
    ''' permission. Inicializa must run first, because every later test reads the fields it loads.
    ''' </summary>
    Public Function ValidaLocalizacaoDigitada(ByVal pcdLocalReduzido As Integer, ByVal pDtReferencia As Date, pCdUG As Short, ByVal pSomenteAnalitica As Boolean, ByRef pMensagem As String, pCdUsuario As Integer) As Boolean

        ValidaLocalizacaoDigitada = False

        Try


            If Not Inicializa(pcdLocalReduzido, pDtReferencia) Then
                pMensagem = "Localização não cadastrada."
                Exit Function
            End If

            If pSomenteAnalitica And InNatureza = "S" Then
                pMensagem = "Informe uma localização analítica."
                Exit Function
            End If


            'Se a Localização estiver desativada, não permitir movimentação
            If IdSituacao = "D" Then
                pMensagem = "O código de localização informado encontra-se desativado no sistema. Utilização não permitida."
                Exit Function
            End If

            ' Compares with the unit stored on the loaded version row, not with the link table
            ' that the permission check uses.
            If Me.cdUnidadeGestora <> pCdUG Then
                pMensagem = "Esta localizacao não está ligada à Unidade Gestora informada."
                Exit Function
            End If

            ' pMensagem is passed through, so the permission message reaches the caller unchanged.
            If Not ValidaPermissaoUGLocal(pcdLocalReduzido, pDtReferencia, pCdUsuario, pMensagem) Then Exit Function

            ValidaLocalizacaoDigitada = True

        Catch Exception As Exception
            supTrataErro(Err, Nothing)
            Exit Function
        End Try

    End Function

    ''' <summary>
    ''' Returns True when the user holds permission on a unit linked to the location, using the
    ''' newest version on or before pDtReferencia for both the link and the location; any returned
    ''' row is enough.
    ''' </summary>
    Public Function ValidaPermissaoUGLocal(ByVal pcdLocalReduzido As Integer, ByVal pDtReferencia As Date, ByVal pCdUsuario As Integer, ByRef pMensagem As String) As Boolean
        Dim mrecPermissaoloc As DAORecordset

        ValidaPermissaoUGLocal = False

        Try
            'Cria SQL
            If Not supConsultaSql(
           "SELECT " & _
           "  PermissaoUsuarioxUG.CdUnidadeGestora, " & _
           "  PermissaoUsuarioxUG.InPossuiPermissao " & _
           "  FROM " & _
           "  PermissaoUsuarioxUG " & _
           "  INNER JOIN UnidadegestoraXLocalizacao " & _
           "    ON UnidadeGestoraXLocalizacao.CdUnidadeGestora = PermissaoUsuarioxUG.CdUnidadeGestora AND " & _
           "       UnidadegestoraXLocalizacao.DtVigencia = (Select MAX(L2.DtVigencia) " & _
           "                                                  From Localizacao L2 " & _
           "                                                 Where L2.CdLocalReduzido = UnidadegestoraXLocalizacao.CdLocalizacao AND " & _
           "                                                       L2.DtVigencia <= " & supRetornaDataSQL(pDtReferencia) & ") " & _
           "  INNER JOIN Localizacao " & _
           "    ON Localizacao.CdLocalReduzido = UnidadegestoraXLocalizacao.CdLocalizacao AND " & _
           "       Localizacao.CdLocalReduzido = " & pcdLocalReduzido & " AND " & _
           "       Localizacao.DtVigencia = (Select MAX(L2.dtvigencia) " & _
           "                                   From Localizacao L2 " & _
           "                                  WHERE L2.CdLocalReduzido = Localizacao.CdLocalReduzido " & _
           "                                    AND L2.DtVigencia <= " & supRetornaDataSQL(pDtReferencia) & ")" & _
           "  WHERE PermissaoUsuarioxUG.CdUsuario = " & pCdUsuario & _
           "    AND PermissaoUsuarioxUG.inPossuiPermissao = " & True, daSelect, glbDataBaseODBC, mrecPermissaoloc) Then
                ' A failed query returns False without setting pMensagem.
                Exit Function
            End If

            With mrecPermissaoloc
                If mrecPermissaoloc.EOF = True Then
                    pMensagem = "Este usuário não tem permissão de acesso à Unidade Gestora."
                    ' Exit Function still runs the Finally block, so the recordset is closed on
                    ' this path too.
                    Exit Function
                End If
            End With

            ValidaPermissaoUGLocal = True

        Catch Exception As Exception
            supTrataErro(VB.Err, ErrorToString)
            Exit Function
        Finally
            'Finaliza RecordSet
            If Not mrecPermissaoloc Is Nothing Then
                mrecPermissaoloc.Close()
            End If
        End Try

    End Function

#End Region

End Class
