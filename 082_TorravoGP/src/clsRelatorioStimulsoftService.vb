' Collects diagnostic messages, grouped under headers, into a container and shows them through a
' Stimulsoft report template. AdicionarCabecalho sets the current header and starts a new header
' number. Each AdicionarMensagemRelatorio then adds a row stamped with that header, its number and
' a running record number, so headers must be added before their messages. ForceSort orders rows
' by those two numbers. RelatorioAnalitico shows the detailed template and then clears the rows,
' while RelatorioSintetico shows the summary template over a container supplied by the caller.
Imports GP.Dominio
Imports Torravo.GP.Dominio.ImportacaoFuncionariosOldRules
Imports SULibrary
Imports VBLibrary

Friend Class clsRelatorioStimulsoftService
    Implements clsRelatorioService
    Private RelatorioStimulsoft_lazy As clsRelatorioDesenvolvimento
    Private ContainerRelatorio_lazy As clsContainer
    ''' <summary>
    ''' Header text that is copied into every row added until the next AdicionarCabecalho call.
    ''' </summary>
    Private strHeader As String = ""
    Private SequenciaHeader As Integer
    Protected Friend SequenciaRegistro As Integer

    Private Property RelatorioStimulsoft As clsRelatorioDesenvolvimento
        Get
            If RelatorioStimulsoft_lazy Is Nothing Then
                RelatorioStimulsoft_lazy = New clsRelatorioDesenvolvimento
            End If
            Return RelatorioStimulsoft_lazy
        End Get
        Set(value As clsRelatorioDesenvolvimento)
            RelatorioStimulsoft_lazy = value
        End Set
    End Property

    Private Property ContainerRelatorio As clsContainer
        Get
            If ContainerRelatorio_lazy Is Nothing Then
                ContainerRelatorio_lazy = New clsContainer
            End If
            Return ContainerRelatorio_lazy
        End Get
        Set(value As clsContainer)
            ContainerRelatorio_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Points the report at the detailed template and declares the five fields that each row fills;
    ''' the two sequence fields are typed as integers.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        'configurações referentes ao relatório
        RelatorioStimulsoft.CaminhoRelatorio = VB6Methods.App6.Path & If(Right(VB6Methods.App6.Path, 1) <> "\", "\", "") & If(IsEXE(), "", "..\..\") & "\Relatorios\eSocial\eSocialDiagnosticoResultReport.mrt"

        'Criação das variaveis
        ContainerRelatorio.AddField("Cabecalho")
        ContainerRelatorio.AddField("Registro")
        ContainerRelatorio.AddField("SequenciaHeader", enuContainerDataType.intType)
        ContainerRelatorio.AddField("SubCabecalho")
        ContainerRelatorio.AddField("SequenciaRegistro", enuContainerDataType.intType)

        SequenciaHeader = 0
        SequenciaRegistro = 0

    End Sub

    Private Sub clsRelatorioService_AdicionarCabecalho(ByRef dados As DAORecordset, TipoDiagnostico As Short, ByVal linha As String) Implements clsRelatorioService.AdicionarCabecalho
        Dim RsPessoa As DAORecordset
        If TipoDiagnostico = 2 Then
            ' With TipoDiagnostico 2 the header is built from the person's name looked up by
            ' cdPessoa, followed by " - Matrícula: ", the matrícula, "/" and the contract number;
            ' any other type uses linha unchanged.
            If Not supCreateRecordset("SELECT nmPessoa FROM PESSOA WHERE CdPessoa = " & dados("cdPessoa").Value, _
                                  0, _
                                  Nothing, _
                                  modComum.glbDatabaseEmpresaODBC, _
                                  TipoRecordset.somenteleitura, _
                                  modSUSQL.glbPlataforma, _
                                  RsPessoa) Then
                ' If the lookup fails, the method leaves before the counters move, so later
                ' messages stay under the previous header.
                Exit Sub
            End If
            strHeader = RsPessoa("nmPessoa").Value & " - Matrícula: " & dados("cdMatricula").Value & "/" & dados("Sqcontrato").Value
        Else
            strHeader = linha
        End If
        ' Each header gets the next number and restarts record numbering, so the pair of header
        ' and record numbers keeps insertion order within each group.
        SequenciaHeader += 1
        SequenciaRegistro = 0
    End Sub

    Private Sub ClsRelatorioService_AdicionarMensagemRelatorio(MSG As String, Optional subCabecalho As String = "") Implements clsRelatorioService.AdicionarMensagemRelatorio
        ' Incremented first, so the first message under a header gets record number 1.
        SequenciaRegistro += 1
        ContainerRelatorio.Insert()
        ContainerRelatorio.Fields("Cabecalho").AsString = strHeader
        ContainerRelatorio.Fields("Registro").AsString = MSG
        ContainerRelatorio.Fields("SequenciaHeader").AsString = SequenciaHeader
        ContainerRelatorio.Fields("SubCabecalho").AsString = subCabecalho
        ContainerRelatorio.Fields("SequenciaRegistro").AsString = SequenciaRegistro
    End Sub

    Private Sub ClsRelatorioService_ForceSort() Implements clsRelatorioService.ForceSort
        ContainerRelatorio.OrderBy("SequenciaHeader,SequenciaRegistro")
    End Sub

    Private Function ClsRelatorioService_HasDados() As Boolean Implements clsRelatorioService.HasDados
        Return ContainerRelatorio.Count > 0
    End Function

    Private Sub ClsRelatorioService_RelatorioAnalitico() Implements clsRelatorioService.RelatorioAnalitico
        'configurações referentes ao relatório
        RelatorioStimulsoft.CaminhoRelatorio = VB6Methods.App6.Path & If(Right(VB6Methods.App6.Path, 1) <> "\", "\", "") & If(IsEXE(), "", "..\..\") & "\Relatorios\eSocial\eSocialDiagnosticoResultReport.mrt"
        MostraRelatorio()
        ' Rows are cleared after showing, but the header and record counters keep counting from
        ' their last values.
        ContainerRelatorio.DeleteAll()
    End Sub

    Private Function IsEXE() As Boolean
        Static Used As Boolean
        ' Used is a Boolean, so Nothing means False. It is set back to False at the end of every
        ' call, so each call takes this branch and returns True, and the "..\..\" segment is not
        ' added to the path.
        If Used = Nothing Then
            Used = True

            IsEXE = Used
        End If
        Used = Nothing
    End Function

    Private Function GetNomeEmpresa() As String

        Dim RsEmpresa As DAORecordset

        ' Reads NMEmpresa from the first row of EMPRESA; if the query fails, the function returns
        ' without setting a value.
        If Not supCreateRecordset("SELECT NMEmpresa FROM EMPRESA ",
                              0,
                              Nothing,
                              modComum.glbDatabaseEmpresaODBC,
                              TipoRecordset.somenteleitura,
                              modSUSQL.glbPlataforma,
                              RsEmpresa) Then

            Exit Function

        End If

        GetNomeEmpresa = RsEmpresa("nmEmpresa").Value

    End Function

    Private Sub MostraRelatorio()
        ' Nothing is shown for an empty container. Otherwise the logo, the company name and the
        ' user plus a timestamp are passed as report variables, and the container is bound under
        ' the name XML.
        If ContainerRelatorio.Count <> 0 Then
            RelatorioStimulsoft.ConfiguraVariavel("varPathLogo", modRelatorio.LogotipoLer())
            RelatorioStimulsoft.ConfiguraVariavel("varNomeCliente", GetNomeEmpresa())
            RelatorioStimulsoft.ConfiguraVariavel("varNomeUsuarioData", glbnmUsuario & " - " & VB6Methods.Format6(Now, "dd/MM/YYYY hh:nn:ss", 0, 0))
            RelatorioStimulsoft.AdicionaContainer("XML", ContainerRelatorio)
            RelatorioStimulsoft.MostraRelatorio()
        End If
    End Sub

    Private Sub ClsRelatorioService_RelatorioSintetico(ByRef Container As clsContainer) Implements clsRelatorioService.RelatorioSintetico
        'configurações referentes ao relatório
        RelatorioStimulsoft.CaminhoRelatorio = VB6Methods.App6.Path & If(Right(VB6Methods.App6.Path, 1) <> "\", "\", "") & If(IsEXE(), "", "..\..\") & "\Relatorios\eSocial\eSocialDiagnosticoResultReportSintetico.mrt"
        ' The check reads the class's own rows before Container replaces them, so the summary
        ' shows only while collected rows remain; for example, it shows nothing right after
        ' RelatorioAnalitico has cleared them.
        If ContainerRelatorio.Count <> 0 Then
            ContainerRelatorio = Container
            MostraRelatorio()
        End If
    End Sub

    Public Sub New()
        Class_Initialize_VB6()
    End Sub
End Class
