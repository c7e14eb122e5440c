' Builds the funded-debt statement as ADODB recordsets for a COM caller. The public entry points
' first get the group's management-unit list from clsUnidadeGestora. CarregaValores then maps the
' DAO's debt rows onto a fixed twelve-field layout, merging some value columns. The two-recordset
' overload also loads the explanatory notes. Each container is numbered from 1, given one blank
' row if it is empty, and converted with clsContainerToADORecordSet. InitDatabase hands an INI
' path to the clsIAGlobals instance created in the constructor.
Imports System.Runtime.InteropServices
Imports VBLibrary

<VB6AnnotationAttribute(GlobalClass:=True)> <ProgId("CPRel.ES_PCADEMDIFDSRV")> <VB6ObjectAttribute("CPRel.ES_PCADEMDIFDSRV")> <System.Diagnostics.CodeAnalysis.SuppressMessage("Microsoft.Naming", "CA1726")> _
Public Class ES_PCADEMDIFDSRV

    ''' <summary>
    ''' Created once per instance in the constructor and used only by InitDatabase.
    ''' </summary>
    Private objIAGlobals As clsIAGlobals 'Para Database
    Public Sub New()
        MyBase.New()
        objIAGlobals = New clsIAGlobals
    End Sub

    ''' <summary>
    ''' parListaDividas is always replaced with a new container of this layout; if the DAO fails, it
    ''' stays empty and False is returned.
    ''' </summary>
    Private Function CarregaValores(ByVal parListaUGs As String, _
                                    ByRef parListaDividas As SULibrary.clsContainer) As Boolean
        Dim ES_PCADemDifdDAO As ES_PCADemDifdDAO
        ES_PCADemDifdDAO = New ES_PCADemDifdDAO

        parListaDividas = New SULibrary.clsContainer
        parListaDividas.AddField("IdNumRegistro", SULibrary.enuContainerDataType.STRING)
        parListaDividas.AddField("CodigoUnidadeGestora", SULibrary.enuContainerDataType.STRING)
        parListaDividas.AddField("CodigoContabil", SULibrary.enuContainerDataType.STRING)
        parListaDividas.AddField("ClassificacaoDivida", SULibrary.enuContainerDataType.STRING)
        parListaDividas.AddField("DescricaoDivida", SULibrary.enuContainerDataType.STRING)
        parListaDividas.AddField("SaldoInicial", SULibrary.enuContainerDataType.CURRENCY)
        parListaDividas.AddField("EmissaoDivida", SULibrary.enuContainerDataType.CURRENCY)
        parListaDividas.AddField("Atualizacao", SULibrary.enuContainerDataType.CURRENCY)
        parListaDividas.AddField("Encargo", SULibrary.enuContainerDataType.CURRENCY)
        parListaDividas.AddField("Cancelamento", SULibrary.enuContainerDataType.CURRENCY)
        parListaDividas.AddField("Amortizacao", SULibrary.enuContainerDataType.CURRENCY)
        parListaDividas.AddField("SaldoFinal", SULibrary.enuContainerDataType.CURRENCY)

        Dim lclListaDividas As SULibrary.clsContainer
        ' lclListaDividas is created and filled by the DAO through its ByRef parameter.
        If ES_PCADemDifdDAO.CarregaValores(parListaUGs, lclListaDividas) Then
            Dim lngIDNumRegistro As Integer
            ' Rows are numbered 1, 2, 3... in the order the DAO returns them.
            lngIDNumRegistro = 0
            lclListaDividas.MoveFirst()
            While Not lclListaDividas.EOF
                lngIDNumRegistro = lngIDNumRegistro + 1
                parListaDividas.Insert()
                parListaDividas.FieldByName("idNumRegistro").AsInteger = lngIDNumRegistro
                parListaDividas.FieldByName("CodigoUnidadeGestora").AsString = lclListaDividas.FieldByName("CodigoUnidadeGestora").AsString
                parListaDividas.FieldByName("CodigoContabil").AsString = lclListaDividas.FieldByName("CodigoContabil").AsString
                ' An idOrigemDivida of 3 maps to classification 1, and any other value maps to 2;
                ' for example, 1 becomes 2.
                parListaDividas.FieldByName("ClassificacaoDivida").AsInteger = If(lclListaDividas.FieldByName("idOrigemDivida").AsInteger = 3, 1, 2)
                parListaDividas.FieldByName("DescricaoDivida").AsString = lclListaDividas.FieldByName("dsContrato").AsString
                parListaDividas.FieldByName("SaldoInicial").AsCurrency = lclListaDividas.FieldByName("vlSaldoAnterior").AsCurrency
                ' Issuance is inscription plus encampment, e.g. 100 + 50 = 150.
                parListaDividas.FieldByName("EmissaoDivida").AsCurrency = lclListaDividas.FieldByName("vlInscricao").AsCurrency + _
                                                                          lclListaDividas.FieldByName("vlEncampacao").AsCurrency
                parListaDividas.FieldByName("Atualizacao").AsCurrency = lclListaDividas.FieldByName("vlAtualizacaoAcrescimo").AsCurrency
                ' No source value feeds Encargo, so it is always 0.
                parListaDividas.FieldByName("Encargo").AsCurrency = 0
                ' Cancellation combines the downward adjustment and the cancellation, e.g. 20 + 30
                ' = 50.
                parListaDividas.FieldByName("Cancelamento").AsCurrency = lclListaDividas.FieldByName("vlAtualizacaoDecrescimo").AsCurrency + _
                                                                         lclListaDividas.FieldByName("vlCancelamento").AsCurrency
                parListaDividas.FieldByName("Amortizacao").AsCurrency = lclListaDividas.FieldByName("vlAmortizacao").AsCurrency
                parListaDividas.FieldByName("SaldoFinal").AsCurrency = lclListaDividas.FieldByName("vlSaldoAtual").AsCurrency
                lclListaDividas.MoveNext()
            End While
            lclListaDividas = Nothing
            CarregaValores = True
        End If
    End Function

    ''' <summary>
    ''' Unlike CarregaValores, the DAO loads rows straight into this container, which are then
    ''' numbered in place without inserting new rows.
    ''' </summary>
    Private Function CarregaValoresNotasExplicativas(ByVal paridAnexo As Short, _
                                                     ByVal parUG As Short, _
                                                     ByRef parNotasExplicativas As SULibrary.clsContainer) As Boolean
        Dim ES_PCADemDifdDAO As ES_PCADemDifdDAO
        ES_PCADemDifdDAO = New ES_PCADemDifdDAO

        parNotasExplicativas = New SULibrary.clsContainer
        parNotasExplicativas.AddField("IdNumRegistro", SULibrary.enuContainerDataType.STRING)
        parNotasExplicativas.AddField("Identificacao", SULibrary.enuContainerDataType.STRING)
        parNotasExplicativas.AddField("TextoExplicativo", SULibrary.enuContainerDataType.STRING)
        parNotasExplicativas.AddField("IdentificacaoNotaExplicativa", SULibrary.enuContainerDataType.STRING)
        parNotasExplicativas.AddField("NomeArquivo", SULibrary.enuContainerDataType.STRING)

        ' Passing the container whose field names match the DAO's column aliases lets the loaded
        ' rows fill these fields.
        If ES_PCADemDifdDAO.CarregaValoresNovasExplicativas(paridAnexo, parUG, parNotasExplicativas) Then
            Dim lngIDNumRegistro As Integer
            lngIDNumRegistro = 0
            ' The loop only writes the running counter into each existing row.
            While Not parNotasExplicativas.EOF
                lngIDNumRegistro = lngIDNumRegistro + 1
                parNotasExplicativas.FieldByName("idNumRegistro").AsInteger = lngIDNumRegistro
                parNotasExplicativas.MoveNext()
            End While
            CarregaValoresNotasExplicativas = True
        End If
    End Function

    ''' <summary>
    ''' No return value is assigned, so the caller always receives Nothing.
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String) As Object
        objIAGlobals.InitDatabaseGlobal(parINI, False, CType(0, enumSistema), True)
    End Function

    ''' <summary>
    ''' CShort raises OverflowException for a parUG outside the Short range. If the debts fail to
    ''' load, the notes are never read, both ByRef recordsets stay unchanged, and False is returned.
    ''' </summary>
    Public Function ObterRecordSetDemonstrativoDividaFundada(ByVal paridAnexo As Short, _
                                                             ByVal parUG As Integer, _
                                                             ByRef parListaDividas As ADODB.Recordset, _
                                                             ByRef parNotasExplicativas As ADODB.Recordset) As Boolean
        Dim lclUnidadeGestora As clsUnidadeGestora

        lclUnidadeGestora = New clsUnidadeGestora
        Dim lclListaDividas As SULibrary.clsContainer
        Dim lclNotasExplicativas As SULibrary.clsContainer

        Dim lclListaUnidadesGestoras As String

        ' The returned string goes unchanged into the DAO's IN clause.
        lclListaUnidadesGestoras = lclUnidadeGestora.ObterListaUnidadesGestorasGrupo(CShort(parUG))

        If Not CarregaValores(lclListaUnidadesGestoras, lclListaDividas) Then
            Exit Function
        End If

        If Not CarregaValoresNotasExplicativas(paridAnexo, CShort(parUG), lclNotasExplicativas) Then
            Exit Function
        End If

        ' An empty result gets one blank row before conversion, so the recordset always has at
        ' least one row.
        If lclListaDividas.Count = 0 Then lclListaDividas.Insert()
        Dim lclClsContainerToADORecordSet As Torravo.CP.clsContainerToADORecordSet = New Torravo.CP.clsContainerToADORecordSet
        parListaDividas = lclClsContainerToADORecordSet.Convert(lclListaDividas, False)

        If lclNotasExplicativas.Count = 0 Then lclNotasExplicativas.Insert()
        ' A new converter instance is used for each conversion.
        lclClsContainerToADORecordSet = New Torravo.CP.clsContainerToADORecordSet
        parNotasExplicativas = lclClsContainerToADORecordSet.Convert(lclNotasExplicativas, False)
        ObterRecordSetDemonstrativoDividaFundada = True
    End Function

    ''' <summary>
    ''' Overload with the same debt steps and no notes recordset.
    ''' </summary>
    Public Function ObterRecordSetDemonstrativoDividaFundada(ByVal paridAnexo As Short, _
                                                             ByVal parUG As Integer, _
                                                             ByRef parListaDividas As ADODB.Recordset) As Boolean
        Dim lclUnidadeGestora As clsUnidadeGestora

        lclUnidadeGestora = New clsUnidadeGestora
        Dim lclListaDividas As SULibrary.clsContainer
        Dim lclListaUnidadesGestoras As String

        lclListaUnidadesGestoras = lclUnidadeGestora.ObterListaUnidadesGestorasGrupo(CShort(parUG))

        If Not CarregaValores(lclListaUnidadesGestoras, lclListaDividas) Then
            Exit Function
        End If
        If lclListaDividas.Count = 0 Then lclListaDividas.Insert()
        Dim lclClsContainerToADORecordSet As Torravo.CP.clsContainerToADORecordSet = New Torravo.CP.clsContainerToADORecordSet
        parListaDividas = lclClsContainerToADORecordSet.Convert(lclListaDividas, False)
        ObterRecordSetDemonstrativoDividaFundada = True
    End Function

End Class
