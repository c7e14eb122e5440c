' Loads one management unit from the UnidadeGestora table, and serves as its lookup object for the
' shared search screen. Inicializa reads the newest row whose year is at or before a given year.
' Consulta and Existe both build their queries from the SQL property. That property restricts rows
' to units the current user may access, applies any related objects added through
' AdicionaRelacionamento, and appends the extra Where text. After a successful match, Consulta and
' Existe call Inicializa to fill the properties. The constructor must create the container and the
' relationship list before any of these members run, and Dispose releases them.
Option Explicit On

Imports [AS].Comum
Imports SULibrary
Imports VBLibrary

Public Class clsUnidadeGestora
    Implements IDisposable
    Implements clsIConsulta

    Private glfdtAno As Integer
    Public Property dtAno() As Integer
        Get
            dtAno = glfdtAno
        End Get
        Set(ByVal psdtAno As Integer)
            glfdtAno = psdtAno
        End Set
    End Property

    Private glfcdUnidadeGestora As Integer
    Public Property cdUnidadeGestora() As Integer
        Get
            cdUnidadeGestora = glfcdUnidadeGestora
        End Get
        Set(ByVal pscdUnidadeGestora As Integer)
            glfcdUnidadeGestora = pscdUnidadeGestora
        End Set
    End Property

    ''' <summary>
    ''' This holds the row loaded by Inicializa, and dsUnidadeGestora reads from it. Before a
    ''' successful Inicializa, that read has no row to use.
    ''' </summary>
    Private glfUnidadeGestora As SULibrary.clsContainer
    Public ReadOnly Property dsUnidadeGestora() As String
        Get
            dsUnidadeGestora = glfUnidadeGestora.FieldByName("dsUnidadeGestora").AsString
        End Get
    End Property

    Private glfRelacionamentos As clsListaObjeto
    Private glfRetornaUGsConsolidadas As Boolean
    Public Property RetornaUGsConsolidadas As Boolean
        Get
            Return glfRetornaUGsConsolidadas
        End Get
        Set(value As Boolean)
            glfRetornaUGsConsolidadas = value
        End Set
    End Property
    ''' <summary>
    ''' An empty string compares equal to Nothing in VB, so the SQL property appends nothing while
    ''' this value is empty.
    ''' </summary>
    Private glfWhere As String = ""
    Private glfNumeroCNPJ As String

    Public Property NumeroCNPJ() As String
        Get
            NumeroCNPJ = glfNumeroCNPJ
        End Get
        Set(ByVal value As String)
            glfNumeroCNPJ = value
        End Set
    End Property

    Private glfCodigoUnidadeGestoraTce As String
    Property CodigoUnidadeGestoraTce() As String
        Get
            CodigoUnidadeGestoraTce = glfCodigoUnidadeGestoraTce
        End Get
        Set(value As String)
            glfCodigoUnidadeGestoraTce = value
        End Set
    End Property
    Private glfTipoOrgao As Integer

    Public Property TipoOrgao() As Integer
        Get
            Return glfTipoOrgao
        End Get
        Set(value As Integer)
            glfTipoOrgao = value
        End Set
    End Property
    ''' <summary>
    ''' Returns True only when a row is found. If the Try block fails, the error is shown in a
    ''' message box and the function returns whatever value it held at that point.
    ''' </summary>
    Public Function Inicializa(ByVal pardtAno As Short, ByVal parcdUnidadeGestora As Short) As Boolean

        Dim strSQL As String = ""

        On Error GoTo TrataErro

        Inicializa = False

        strSQL = Nothing
        strSQL = strSQL & "SELECT TOP 1 dtAno,"
        strSQL = strSQL & "       cdUnidadeGestora,"
        strSQL = strSQL & "       dsUnidadeGestora,"
        strSQL = strSQL & "       nrCNPJ,"
        strSQL = strSQL & "       cdUGTCE,"
        strSQL = strSQL & "       idTipoInstituicao"
        strSQL = strSQL & "  FROM UnidadeGestora"
        ' The year filter uses <= together with ORDER BY dtAno DESC and TOP 1, so the latest
        ' version not after the requested year wins. For example, with rows for 2020 and 2023, a
        ' request for 2024 returns 2023, a request for 2022 returns 2020, and a request for 2019
        ' finds nothing.
        strSQL = strSQL & " WHERE dtAno <= " & pardtAno
        strSQL = strSQL & "   AND cdUnidadeGestora = " & parcdUnidadeGestora
        strSQL = strSQL & " ORDER BY dtAno DESC "

        glfUnidadeGestora.LoadFromSQL(strSQL, Nothing, 0, False)

        If Not glfUnidadeGestora.EOF Then
            Inicializa = True
            Me.dtAno = glfUnidadeGestora.FieldByName("dtAno").AsInteger
            Me.cdUnidadeGestora = glfUnidadeGestora.FieldByName("cdUnidadeGestora").AsInteger
            Me.glfNumeroCNPJ = glfUnidadeGestora.FieldByName("nrCNPJ").AsString
            Me.glfCodigoUnidadeGestoraTce = glfUnidadeGestora.FieldByName("cdUGTCE").AsString
            Me.glfTipoOrgao = glfUnidadeGestora.FieldByName("idTipoInstituicao").AsInteger
        Else
            ' When no row is found, only the year and code are reset (to 0 and -1). NumeroCNPJ,
            ' CodigoUnidadeGestoraTce and TipoOrgao keep their earlier values.
            subInicializaValores()
        End If

        Exit Function

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Function

    Private Sub subInicializaValores()

        On Error GoTo TrataErro

        ' A code of -1 marks "no unit loaded".
        Me.dtAno = 0
        Me.cdUnidadeGestora = -1

        Exit Sub

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Sub
    Private Sub Class_Initialize_VB6()

        On Error GoTo TrataErro

        ' Both objects must exist before Inicializa, the SQL property or the relationship methods
        ' run, because those members dereference them without checking for Nothing.
        glfUnidadeGestora = New SULibrary.clsContainer
        glfRelacionamentos = New clsListaObjeto
        glfRetornaUGsConsolidadas = False

        subInicializaValores()

        Exit Sub

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Sub

    Private Sub Class_Terminate_VB6()

        On Error GoTo TrataErro

        ' After Dispose, the container and the list are Nothing, so any later call that uses them
        ' raises an error.
        glfUnidadeGestora = Nothing
        glfRelacionamentos = Nothing

        Exit Sub

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Sub

    Public Sub AdicionaRelacionamento(parObjeto As Object) Implements clsIConsulta.AdicionaRelacionamento

        On Error GoTo TrataErro

        glfRelacionamentos.Adiciona(parObjeto)

        Exit Sub

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Sub

    Public Function Consulta(ByVal parForm As Object, _
                             Optional ByVal parValorFiltro As String = Nothing, Optional ByVal parExibeCadastraNovo As Boolean = True, _
                             Optional ByVal parMensagemInclusaoNovoRegistro As String = Nothing) As Boolean Implements clsIConsulta.Consulta

        On Error GoTo TrataErro

        Consulta = False

        ' The search screen reads its title, columns and query from these shared globals. They
        ' must all be set before sugConsultaTabelaAS is called.
        glbTituloConsulta = "Unidade Gestora"
        glbCampo = "cdUnidadeGestora dsUnidadeGestora"
        glbNomeColunas = "[Código] [Unidade Gestora]"
        glbTamanhoColunas = ""
        ' The two values returned from the chosen row are listed in the order year, then code,
        ' which is the order of the two arguments passed to Inicializa below.
        glbRetorno = "dtAno cdUnidadeGestora"
        glbSQL = Nothing
        glbSQL = glbSQL & "SELECT UG.dtAno AS dtAno,"
        ' Pads the code to four digits for display. For example, 12 becomes '0012'.
        glbSQL = glbSQL & "       Right('0000' + Cast(UG.CdUnidadeGestora AS VARCHAR(4)), 4) AS cdUnidadeGestora,"
        glbSQL = glbSQL & "       UG.dsUnidadeGestora AS dsUnidadeGestora"
        glbSQL = glbSQL & Me.SQL
        ' A unit appears only when the left join found a permission row for the current user,
        ' which means it is listed only if the user has access to it.
        glbSQL = glbSQL & "   AND PU.cdUnidadeGestora IS NOT NULL"
        If Me.RetornaUGsConsolidadas = False Then
            ' Codes of 9990 and above count as consolidated units. They are left out unless
            ' RetornaUGsConsolidadas is set.
            glbSQL = glbSQL & " AND UG.cdUnidadeGestora < 9990"
        End If
        glbSQL = glbSQL & " ORDER BY UG.cdUnidadeGestora "

        sugConsultaTabelaAS(parForm, Nothing, 0, Nothing, "", "", "", False, parMensagemInclusaoNovoRegistro, False)

        If Not glbItemSelect Is Nothing Then
            Me.Inicializa(supRetiraRetorno, supRetiraRetorno)
            Consulta = True
        End If

        Exit Function

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Function

    ''' <summary>
    ''' The lookup uses the cdUnidadeGestora and dtAno already set on this object, so callers must
    ''' set both before calling. The checks run in a fixed order: not found, then consolidated, then
    ''' no permission. Each failed check leaves its own message in parMensagem, and Existe is
    ''' returned only after Inicializa has loaded the row.
    ''' </summary>
    Public Function Existe(ByRef parMensagem As String) As enuTipoRetornoConsulta Implements clsIConsulta.Existe

        Dim rooRst As DAORecordset

        On Error GoTo TrataErro

        Existe = enuTipoRetornoConsulta.NaoExiste
        parMensagem = "Unidade Gestora não cadastrada."

        If supCreateRecordset(Nothing _
                              & "SELECT UG.dtAno," _
                              & "       UG.cdUnidadeGestora," _
                              & "       UG.dsUnidadeGestora," _
                              & "       CASE WHEN PU.cdUnidadeGestora IS NOT NULL THEN -1 ELSE 0 END AS Permissao" _
                              & Me.SQL _
                              & "   AND UG.cdUnidadeGestora = " & Me.cdUnidadeGestora, _
                              0, _
                              glbDatabase, _
                              glbDataBaseODBC, _
                              TipoRecordset.Instrucao, _
                              glbPlataforma, _
                              rooRst) = -1 Then

            If Not rooRst.EOF Then
                If Not Me.RetornaUGsConsolidadas And rooRst("cdUnidadeGestora").Value >= 9990 Then
                    parMensagem = "Não é permitido informar uma Unidade Gestora consolidada."
                Else
                    If Not rooRst("Permissao").Value Then
                        ' The code is formatted to four digits in the message. For example, 5 is
                        ' shown as "0005".
                        parMensagem = "Este usuário não tem permissão de acesso à Unidade Gestora " & VB6Methods.Format6(rooRst("cdUnidadeGestora").Value, "0000", 0, 0) & " - " & rooRst("dsUnidadeGestora").Value & "."
                    Else
                        Me.Inicializa(rooRst("dtAno").Value, rooRst("cdUnidadeGestora").Value)
                        Existe = enuTipoRetornoConsulta.Existe
                    End If
                End If
            End If

            ' The recordset is closed only when supCreateRecordset reported success (-1).
            rooRst.Close()
        End If

        Exit Function

TrataErro:

        supSMsgBox(supRetornaErroTraduzido(Err, True), vbOKOnly + vbCritical)

    End Function

    Private Property Relacionamentos As clsListaObjeto Implements clsIConsulta.Relacionamentos
        Get
            Return glfRelacionamentos
        End Get
        Set(value As clsListaObjeto)
            glfRelacionamentos = value
        End Set
    End Property
    Public Sub RemoveRelacionamento(parObjeto As Object) Implements clsIConsulta.RemoveRelacionamento

        glfRelacionamentos.Remove(parObjeto)

    End Sub

    Public Sub RemoveTodosRelacionamentos() Implements clsIConsulta.RemoveTodosRelacionamentos

        glfRelacionamentos.RemoveTodos()

    End Sub

    ''' <summary>
    ''' Returns only the FROM and WHERE part of the query, which starts with FROM. Callers put their
    ''' own SELECT list in front and may append further AND conditions after it.
    ''' </summary>
    Private ReadOnly Property SQL As String Implements clsIConsulta.SQL
        Get

            Dim strSQL As String = Nothing

            strSQL = strSQL & "  FROM UnidadeGestora UG"
            strSQL = strSQL & "  LEFT JOIN PERMISSAOUSUARIOxUG PU"
            strSQL = strSQL & "    ON PU.cdUnidadeGestora = UG.cdUnidadeGestora"
            strSQL = strSQL & "   AND PU.cdUsuario = " & glbCdUsuario
            ' These conditions sit in the ON clause rather than in the WHERE clause, so units
            ' without a permission row still come back, with PU columns set to NULL. Existe relies
            ' on this to tell "no permission" apart from "not found".
            strSQL = strSQL & "   AND PU.inPossuiPermissao = -1"

            '------------------------------------------------------------
            'Faz os relacionamentos com tabelas vinculadas aos determinados 
            'objetos, se existirem.
            glfRelacionamentos.Primeiro()
            Do While glfRelacionamentos.TemRegistros
                ' Only related objects whose type name is clsProcessoLicitatorio, compared
                ' case-insensitively, add a join. That join limits the units to the one owning
                ' that procurement process. Objects of any other type are skipped.
                If (StrComp(VB6Methods.TypeName6(glfRelacionamentos.Objeto), "clsProcessoLicitatorio", CompareMethod.Text) = 0) Then
                    strSQL = strSQL & " INNER JOIN PROCESSOLICITATORIO PL  "
                    strSQL = strSQL & "     ON PL.dtAnoProcesso = " & glfRelacionamentos.Objeto.dtAnoProcesso
                    strSQL = strSQL & "     AND PL.cdTipoProcesso = " & glfRelacionamentos.Objeto.cdTipoProcesso
                    strSQL = strSQL & "     AND nrProcesso = " & glfRelacionamentos.Objeto.NrProcesso
                    strSQL = strSQL & "     AND PL.cdUnidadeGestora = UG.cdUnidadeGestora "

                End If
                glfRelacionamentos.Proximo()
            Loop
            '------------------------------------------------------------
            strSQL = strSQL & " WHERE UG.dtAno = (SELECT MAX(UG2.dtAno)"
            strSQL = strSQL & "                     FROM UNIDADEGESTORA UG2"
            strSQL = strSQL & "                    WHERE UG2.cdUnidadeGestora = UG.cdUnidadeGestora"
            strSQL = strSQL & "                      AND UG2.dtAno <= " & Me.dtAno
            strSQL = strSQL & "                  )"

            If glfWhere <> Nothing Then strSQL = strSQL & glfWhere

            Return strSQL

        End Get
    End Property

    Private Property Where As String Implements clsIConsulta.Where
        Get
            Where = glfWhere

        End Get
        Set(value As String)
            ' Stores the text after passing it through fugRetornaClausulaWhere with "AND". The SQL
            ' property appends the result as is, after its own WHERE.
            glfWhere = fugRetornaClausulaWhere(value, "AND")
        End Set
    End Property

    Public Sub New()
        ' Runs the initialization that creates the container and list, and then sets the year to 0
        ' and the code to -1.
        Class_Initialize_VB6()
    End Sub
    Public Overloads Sub Dispose() Implements IDisposable.Dispose
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
    Protected Overridable Overloads Sub Dispose(disposing As Boolean)
        Class_Terminate_VB6()
    End Sub
End Class
