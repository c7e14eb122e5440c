' Controller for the representative registration form: it exposes the form's controls as
' event-bound interface fields, keeps grid data in memory, and checks the linked-supplier grid
' before a save. The check runs in two stages. Only when the running system is LC, it first
' queries the database for suppliers that name this representative as legal representative, and it
' blocks the save unless the grid marks each of them with a type of numeric value 0. It then
' checks each grid row for a type, a start date, and an end date not earlier than the start. A
' failure shows a message and moves focus to the offending grid cell.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrCadastroRepresentante
    Inherits SULibrary.SUControlador

    'Propriedades de Controls 

    Public WithEvents cboinPessoaFisicaJuridica As SUControls.ISUComboBox
    Public WithEvents msknrDocumentoEstrangeiro As SUControls.ISUMask
    Public WithEvents mskNrCNPJ As SUControls.ISUMask
    Public WithEvents msknrIdentidade As SUControls.ISUMask
    Public WithEvents mskValidaCPFCNPJ As SUControls.ISUMask
    Public WithEvents mskdsCargo As SUControls.ISUMask
    Public WithEvents mskNrCPF As SUControls.ISUMask
    Public WithEvents mskcdCepExtra As SUControls.ISUMask
    Public WithEvents mskdsLogradouroExtra As SUControls.ISUMask
    Public WithEvents mskdsBairroExtra As SUControls.ISUMask
    Public WithEvents msknrImovelExtra As SUControls.ISUMask
    Public WithEvents txtdsComplementoLogradouro As SUControls.ISUMask
    Public WithEvents msknrImovel As SUControls.ISUMask
    Public WithEvents msknrSegmento As SUControls.ISUMask
    Public WithEvents mskcdMunicipio As SUControls.ISUMask
    Public WithEvents mskcdLogradouro As SUControls.ISUMask
    Public WithEvents mskcdPais As SUControls.ISUMask
    Public WithEvents mskcdUF As SUControls.ISUMask
    Public WithEvents mskcdRepresentante As SUControls.ISUMask
    Public WithEvents txtnmRepresentante As SUControls.ISUMask
    Public WithEvents tabPrincipal As SUControls.ISUSSTab
    Public WithEvents lblinPessoaFisicaJuricia As SUControls.ISULabel
    Public WithEvents trgContato As SUControls.ISUGrid
    Public WithEvents trgFornecedorRepresentante As SUControls.ISUGrid
    Public WithEvents panLogradouro As SUControls.ISUPictureBox
    Public WithEvents panLocalExtra As SUControls.ISUPictureBox
    Public WithEvents lblCep As SUControls.ISULabel
    Public WithEvents lblnmBairro As SUControls.ISULabel
    Public WithEvents lbldsSegmento As SUControls.ISULabel
    Public WithEvents picLimpa As SUControls.ISUCommandButton
    Public WithEvents fraFornecedoresVinculados As SUControls.ISUFrame
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Private snpPosicaoLogradouro As VBLibrary.DAORecordset
    Private snpTipoLogradouro As VBLibrary.DAORecordset
    Private snpTipoContato As VBLibrary.DAORecordset
    Private loclblLogradouro As String = ""
    Private loclblTpLogradouro As String = ""
    Private LocContador As Short
    Private locContato() As typContatoComercial
    Private snpLogradouro As VBLibrary.DAORecordset
    Private locIndice As Short
    ''' <summary>
    ''' Rows of the linked-supplier grid, read from index 1 up to UBound6, so index 0 is never
    ''' examined and an upper bound of 0 means an empty grid.
    ''' </summary>
    Private glfFornecedorRep() As typRepresentante
    Private glfmask As String = ""
    Private glfCdFornecedorCredenciamento As Integer
    Private glfCdRepresentanteCredenciamento As Object
    Private glfMenu As Short
    Dim locPrimeiraVez As Boolean = True

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    Property cdFornecedorCredenciamento() As Integer
        Get
            cdFornecedorCredenciamento = glfCdFornecedorCredenciamento
        End Get
        Set(value As Integer)
            glfCdFornecedorCredenciamento = value
        End Set
    End Property

    ''' <summary>
    ''' Typed as Object, so the stored value is kept as given with no conversion to a number.
    ''' </summary>
    Property CdRepresentanteCredenciamento() As Object
        Get
            CdRepresentanteCredenciamento = glfCdRepresentanteCredenciamento
        End Get
        Set(value As Object)
            glfCdRepresentanteCredenciamento = value
        End Set
    End Property

    Private Function FunVerificaCamposTrgFornecedorRepresentante() As Boolean
        Dim locresposta As String
        Dim locCol As Short
        Dim locLinha As Integer
        Dim snpVerificaExiste As VBLibrary.DAORecordset


        ' Any runtime error, and a failed recordset creation, ends at trata. Because locresposta
        ' is still empty there, the function exits with its default False and focus does not move.
        On Error GoTo trata

        locresposta = ""

        If glbSistema.Sistema = enuSistemas.LC Then

            If Val(mskcdRepresentante.Text) <> 0 Then
                Dim locExisteRepresentante As Boolean = False
                Dim locNmFornecedor As String

                locNmFornecedor = ""

                ' Val turns the screen code into a number before it is concatenated into the SQL.
                ' The query lists each distinct supplier whose proposals point to this
                ' representative through cdRepLegal.
                If Not supCreateRecordset("SELECT DISTINCT P.cdFornecedor, F.nmFornecedor FROM PROPONENTE P INNER JOIN FORNECEDOR F" &
                                   " ON P.cdFornecedor = F.cdFornecedor " &
                                   " WHERE  cdRepLegal = " &
                                   Val(mskcdRepresentante.Text) &
                                   " ORDER BY P.cdFornecedor",
                                   0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuDynaset,
                                   glbPlataforma, snpVerificaExiste) Then
                    GoTo trata
                End If

                Do While Not snpVerificaExiste.EOF

                    Dim locAchou As Boolean = False
                    ' A supplier counts as covered only when a grid row has the same code and a
                    ' non-empty type that Val reads as 0. A type of "0" covers it, while "1" or a
                    ' blank type does not.
                    For locLinha = 1 To VB6ArrayMethods.UBound6(glfFornecedorRep, 1)
                        If snpVerificaExiste("cdFornecedor").Value = Val(glfFornecedorRep(locLinha).cdFornecedor) And
                           glfFornecedorRep(locLinha).tipo <> "" Then
                            If Val(glfFornecedorRep(locLinha).tipo) = 0 Then
                                locAchou = True
                                Exit For
                            End If
                        End If
                    Next
                    If locAchou = False Then
                        locExisteRepresentante = True
                        ' Each uncovered supplier adds a line of the form "code - first 30
                        ' characters of the name" to the message.
                        locNmFornecedor = locNmFornecedor & snpVerificaExiste("cdFornecedor").Value & " - " &
                           Left(snpVerificaExiste("nmFornecedor").Value, 30) & vbCrLf
                    End If
                    snpVerificaExiste.MoveNext()

                Loop

                snpVerificaExiste.Close()
                If locExisteRepresentante Then
                    locresposta = "A gravação não é permitida, pois o Representante " & _
                                  mskcdRepresentante.Text & " - " & txtnmRepresentante.Text & _
                                  " é o Representante Legal do(s) seguinte(s) Fornecedor(es) em um ou mais processos: " & vbCrLf & _
                                  locNmFornecedor & vbCrLf & _
                                  "Corrija as informações referentes a esses Fornecedores na grade Fornecedores Vinculados para efetuar a gravação. "
                    locCol = 1
                    GoTo avisaErro
                End If
            End If
        End If


        ' An empty grid passes. A grid whose last row has a blank supplier code also passes, and
        ' in that case no row is checked at all. For example, with an upper bound of 3 and row 3
        ' blank, rows 1 and 2 are never examined.
        If VB6ArrayMethods.UBound6(glfFornecedorRep, 1) = 0 Then
            Return True
        ElseIf Trim(glfFornecedorRep(VB6ArrayMethods.UBound6(glfFornecedorRep, 1)).cdFornecedor) = "" Then
            Return True
        Else
            ' The checks run in order: type (column 4), start date (column 5), then end against
            ' start (column 6). The first failing row and field stops the loop, and locLinha still
            ' holds that row for the focus step.
            For locLinha = 1 To VB6ArrayMethods.UBound6(glfFornecedorRep, 1)
                If Trim(glfFornecedorRep(locLinha).tipo) = "" Then
                    locresposta = "Este campo tem conteúdo obrigatório!"
                    locCol = 4
                    GoTo avisaErro
                End If
                If Trim(glfFornecedorRep(locLinha).dtInicio) = "" Then
                    locresposta = "Informe a data de início!"
                    locCol = 5
                    GoTo avisaErro
                End If
                If Trim(glfFornecedorRep(locLinha).dTermino) <> "" Then
                    ' Both dates are formatted year first, so comparing the strings gives
                    ' chronological order. A blank end date is allowed and is not compared.
                    If VB6Methods.Format6(glfFornecedorRep(locLinha).dTermino, "yyyy/mm/dd", 0, 0) < _
                        VB6Methods.Format6(glfFornecedorRep(locLinha).dtInicio, "yyyy/mm/dd", 0, 0) Then
                        locresposta = "Data de término deve ser maior que data de início!"
                        locCol = 6
                        GoTo avisaErro
                    End If
                End If
            Next
            Return True
        End If
' This shared exit sets False, shows the warning, switches the tab control to page 2 with the
' grid, and selects the cell given by locCol and locLinha.
avisaErro:
        If locresposta <> "" Then
            FunVerificaCamposTrgFornecedorRepresentante = False
            Call supSMsgBox(locresposta, vbExclamation)
            supVoltaCampoComSSTab(tabPrincipal, trgFornecedorRepresentante, 2)
            trgFornecedorRepresentante.ColumnIndex = locCol
            trgFornecedorRepresentante.RowIndex = locLinha
            Exit Function
        End If
        ' This line is reached only after trata, with no message, so the function returns its
        ' default False.
        Exit Function

trata:
        ' Shows the translated description of the current Err, then falls through to the shared
        ' exit.
        Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        GoTo avisaErro

    End Function

    ''' <summary>
    ''' Returns the supplier's nrCGCCPF when it is non-empty. The function returns Nothing when the
    ''' recordset cannot be created, when the field is empty, or when an exception is caught. The
    ''' untyped parameter is passed through Val before it goes into the query.
    ''' </summary>
    Public Function funProcuraCNPJCPF(parCdFornecedor) As String
        Dim snpLocCnpjCpf As VBLibrary.DAORecordset

        Try
            If Not supCreateRecordset("SELECT nrCGCCPF FROM Fornecedor" & _
                                " WHERE cdFornecedor = " & Val(parCdFornecedor), _
                                0, glbDatabase, glbDataBaseODBC, TipoRecordset.enuDynaset, _
                                glbPlataforma, snpLocCnpjCpf) Then
                Exit Function
            End If
            If snpLocCnpjCpf("nrCgcCpf").Value <> "" Then
                funProcuraCNPJCPF = snpLocCnpjCpf("nrCgcCpf").Value
            End If

            snpLocCnpjCpf.Close()
        Catch e As Exception
            ' The error is reported from Err rather than from the caught exception, and the
            ' function then returns Nothing.
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Class
