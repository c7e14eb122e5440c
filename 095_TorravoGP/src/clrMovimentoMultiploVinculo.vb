' Maintains, for one employee contract, the periods of remuneration received through other
' employment links. Each grid row holds an inscription type and number, a calculation code, a
' month range, amounts and an eSocial worker category. Selecting an employee loads that contract's
' rows from MovimentoMultiploVinculo into glfGrid and keeps a snapshot of them for later change
' detection. Cell validation, overlap checks and checks on contribuinte individual category
' groups, both within the grid and against the person's other contracts, guard each edit. Save and
' delete first check the closed-calculation state and any existing financial record. They then
' replace or remove the contract's stored rows in one transaction and delete the computed
' financial records of the reference month.
Imports SULibrary
Imports GP
Imports SUControls
Imports GARMETIX.GP.Utils
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports System.Text
Imports System.Globalization

''' <summary>
''' Screen controller built over an ISUForm. glfcdMatricula and glfSqcontrato identify the contract
''' being edited and scope every SQL statement, so a handler that saves or deletes must run only
''' after employee selection has set them.
''' </summary>
Public Class clrMovimentoMultiploVinculo
    Inherits SUControlador

    ''' <summary>
    ''' Read-only value that carries one stored movement from another contract of the same person.
    ''' Its accessor functions expose the private properties, and only
    ''' ObterMovimentosOutrosContratos builds instances.
    ''' </summary>
    Friend Structure MultiploVinculoOutroContrato
        Private ReadOnly Property cdMatricula As Integer
        Private ReadOnly Property sqContrato As Short
        Private ReadOnly Property cdCategoriaTrabalho As Integer
        Private ReadOnly Property dtInicio As String
        Private ReadOnly Property dtFim As String

        Public Sub New(cdMatricula As Integer, sqContrato As Short, cdCategoriaTrabalho As Integer,
                       dtInicio As String, dtFim As String)

            Me.cdMatricula = cdMatricula
            Me.sqContrato = sqContrato
            Me.cdCategoriaTrabalho = cdCategoriaTrabalho
            ' Both dates are reduced to YYYYMM text in the constructor so that ValidarDatas can
            ' compare them as strings with grid months formatted the same way. For example, a
            ' stored end of 31/03/2024 becomes "202403".
            Me.dtInicio = Format6(dtInicio, "YYYYMM", 0, 0)
            Me.dtFim = Format6(dtFim, "YYYYMM", 0, 0)

        End Sub

        Public Function CodigoMatricula() As Integer
            Return Me.cdMatricula
        End Function

        Public Function SequenciaContrato() As Short
            Return Me.sqContrato
        End Function

        Public Function CodigoCategoriaTrabalho() As Integer
            Return Me.cdCategoriaTrabalho
        End Function

        Public Function DataInicio() As String
            Return Me.dtInicio
        End Function

        Public Function DataFim() As String
            Return Me.dtFim
        End Function

    End Structure

    ''' <summary>
    ''' The contract key is kept as text. Every SQL statement and check passes it through Val(), so
    ''' "" and "0" both become 0.
    ''' </summary>
    Dim glfcdMatricula As String = ""
    Dim glfSqcontrato As String = ""
    Dim glfCdPessoa As String = ""
    Dim LocDtInicio As String = ""
    Dim locDtTermino As String = ""
    Dim locNovoPeriodo As Boolean
    Dim locAlteracaoExclui As Boolean
    ''' <summary>
    ''' Wraps the grid control. Its Dados container holds the in-memory rows that every validation,
    ''' overlap check and save reads, and the Fields calls read the row at the current Index.
    ''' </summary>
    WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Snapshot of the rows exactly as loaded from the database. funVerificaAlteracao compares it
    ''' with the current grid to find which months an edit affects.
    ''' </summary>
    Dim locContainerValidaAlteracao As clsContainer
    Private glfClsSocialValida As clseSocialValida
    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    ''' <summary>
    ''' Category codes from 701 through 771, both inclusive, form the contribuinte individual group
    ''' that ValidarCodigoCatTrabalhoContribuinteIndividual tests for.
    ''' </summary>
    Private Const CD_CONTRIB_INDIVIDUAL_INICIO_INTERVALO As Integer = 701
    Private Const CD_CONTRIB_INDIVIDUAL_FIM_INTERVALO As Integer = 771
    ''' <summary>
    ''' The grid combo only offers 1039 and 1042. For categories in the contribuinte individual
    ''' group the stored verba becomes 1474 or 1475, and the two Obter functions translate between
    ''' the grid code and the stored code.
    ''' </summary>
    Private Const CD_VERBA_FOLHA_FERIAS As Integer = 1039
    Private Const CD_VERBA_13 As Integer = 1042
    Private Const CD_VERBA_FOLHA_FERIAS_CONTRIB_INDIVIDUAL As Integer = 1474
    Private Const CD_VERBA_13_CONTRIB_INDIVIDUAL As Integer = 1475
    ''' <summary>
    ''' These two messages serve the checks between rows of the grid. Their counterparts with {0}
    ''' and {1} placeholders serve the check against other contracts and are filled with that
    ''' contract's matrícula and sequence.
    ''' </summary>
    Private Const CONST_MENSGEM_ERRO_CONTIBUINTE_INIDIVUAL As String = "A Categoria do Trabalhador informada para este período não é válida, pois existe Categoria do Trabalhador de Contribuinte Individual já informada."
    Private Const CONST_MENSGEM_ERRO_NAO_CONTIBUINTE_INIDIVUAL As String = "Não é permitido informar Categoria de Trabalhador de Contribuinte Individual, pois já existe Categoria de Trabalhador que não pertence ao grupo de Contribuinte Individual."
    Private Const CONST_MENSGEM_ERRO_CONTIBUINTE_INIDIVUAL_POR_CONTRATO As String = "A Categoria do Trabalhador informada para este período não é válida, pois existe Categoria do Trabalhador de Contribuinte Individual já informada. Para o contrato {0} com sequência {1}."
    Private Const CONST_MENSGEM_ERRO_NAO_CONTIBUINTE_INIDIVUAL_POR_CONTRATO As String = "Não é permitido informar Categoria de Trabalhador de Contribuinte Individual, pois já existe Categoria de Trabalhador que não pertence ao grupo de Contribuinte Individual. Para o contrato {0} com sequência {1}."
    Private Const CONST_MENSAGEM_ERRO_FOLHA As String = "Cálculo total fechado, alteração não permitida."
    Private Const CONST_MENSAGEM_AVISO_FICHAFINANCEIRA As String = "O usuário já possui ficha financeira calculada no mês. Será excluída a Ficha Financeira. Confirma?"

    ''' <summary>
    ''' Creates the grid wrapper and the eSocial helper and defines every column. The column names
    ''' given here are the keys that all other methods pass to Fields, so renaming a column means
    ''' updating each of those lookups.
    ''' </summary>
    Private Sub InicializaGrade()
        glfGrid = New clsGridData
        glfClsSocialValida = New clseSocialValida
        glfGrid.Grid = Me.trgMovimentoMultiploVinculo
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = False
        glfGrid.PermiteInserirRegistros = True
        glfGrid.Editavel = True
        ' The exit mode applies only on the desktop platform. Elsewhere the grid keeps its default
        ' behaviour when leaving a cell.
        If supAmbienteDesktop() Then
            CObj(Me.trgMovimentoMultiploVinculo).ExitMode = SUControls.SUGridSelectionExitMode.MvLeft
        End If
        Me.trgMovimentoMultiploVinculo.Editable = True
        ' Value 0 is the blank choice, which the validation rejects. Code elsewhere treats value 1
        ' as CNPJ and applies that mask, and any other value gets the CPF mask.
        glfGrid.AdicionaColuna("TpInscricao", SULibrary.enuGridColumnType.Combobox, "Tipo de Inscrição")
        With glfGrid.ColunaPorNome("TpInscricao")
            .Editavel = True
            .Visivel = True
            .Largura = 15
            .Obrigatorio = True
            .AlinhamentoConteudo = SUGridAlignment.LeftEdge
            .AlinhamentoTitulo = SUGridAlignment.LeftEdge
            .AddItemCombo("0", "")
            .AddItemCombo("1", "1 - CNPJ")
            .AddItemCombo("2", "2 - CPF")
        End With
        glfGrid.AdicionaColuna("NrInscricao", SULibrary.enuGridColumnType.uGridLong, "Número de Inscrição")
        With glfGrid.ColunaPorNome("NrInscricao")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 18
            .Largura = 18
            .AlinhamentoConteudo = SUGridAlignment.Center
            .AlinhamentoTitulo = SUGridAlignment.Center
            .SaiZerado = True
            .SaiVazio = True
        End With
        ' The combo values are the verba codes 1039 and 1042. They are stored in Calculo, then
        ' mapped by ObterValorCdVerbaParaBanco on save and mapped back by ObterCdVerbaParaGrid on
        ' load.
        glfGrid.AdicionaColuna("Calculo", SULibrary.enuGridColumnType.Combobox, "Cálculo")
        With glfGrid.ColunaPorNome("Calculo")
            .Editavel = True
            .Visivel = True
            .Largura = 15
            .AlinhamentoConteudo = SUGridAlignment.LeftEdge
            .AlinhamentoTitulo = SUGridAlignment.LeftEdge
            .AddItemCombo("0", "")
            .AddItemCombo("1039", "Folha Mensal")
            .AddItemCombo("1042", "13º Salário")
        End With
        ' Month-only column shown as MM/YYYY. Its button opens the calendar in
        ' glfGrid_ButtonClick, and its value is later formatted as YYYYMM for the range
        ' comparisons.
        glfGrid.AdicionaColuna("Inicio", SULibrary.enuGridColumnType.uGridDateMonth, "Início")
        With glfGrid.ColunaPorNome("Inicio")
            .Editavel = True
            .Obrigatorio = True
            .ExibirBotaoConsulta = True
            .Tamanho = 10
            .Largura = 12
            .Mascara = "MM/YYYY"
            .AlinhamentoTitulo = SUGridAlignment.RightEdge
            .AlinhamentoConteudo = SUGridAlignment.RightEdge
        End With
        glfGrid.AdicionaColuna("Termino", SULibrary.enuGridColumnType.uGridDateMonth, "Término")
        With glfGrid.ColunaPorNome("Termino")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .ExibirBotaoConsulta = True
            .Tamanho = 10
            .Largura = 12
            .Mascara = "MM/YYYY"
            .AlinhamentoConteudo = SUGridAlignment.RightEdge
            .AlinhamentoTitulo = SUGridAlignment.RightEdge
        End With
        glfGrid.AdicionaColuna("VlRemuneracao", SULibrary.enuGridColumnType.uGridDecimal, "Valor da Remuneração")
        With glfGrid.ColunaPorNome("VlRemuneracao")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Largura = 20
            .Mascara = "###,##0.00"
            .AlinhamentoConteudo = SUGridAlignment.Center
            .AlinhamentoTitulo = SUGridAlignment.Center
        End With
        ' Numeric category code, which the button looks up through the eSocial helper. The
        ' read-only catTrabalhador column beside it holds the description, and an empty
        ' description is what marks the code as invalid.
        glfGrid.AdicionaColuna("idCatTrabalhador", SULibrary.enuGridColumnType.uGridInteger, "Cat. do Trabalhador")
        With glfGrid.ColunaPorNome("idCatTrabalhador")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 17
            .Largura = 17
            .Mascara = "####"
            .AlinhamentoConteudo = SUGridAlignment.Center
            .AlinhamentoTitulo = SUGridAlignment.Center
            .ExibirBotaoConsulta = True
            .TipoColuna = SULibrary.enuGridColumnType.uGridInteger
        End With
        glfGrid.AdicionaColuna("catTrabalhador", SULibrary.enuGridColumnType.uGridLong, "Descrição")
        With glfGrid.ColunaPorNome("catTrabalhador")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = True
            .Largura = 85
            .AlinhamentoConteudo = SUGridAlignment.LeftEdge
            .AlinhamentoTitulo = SUGridAlignment.LeftEdge
            .Tamanho = 100
        End With
        ' Hidden column that is still required. It is filled from VL_BASE_INSS on load, written
        ' back on save, and takes part in the change comparison.
        glfGrid.AdicionaColuna("VlBaseINSS", SULibrary.enuGridColumnType.uGridDecimal, "Valor da Base do INSS")
        With glfGrid.ColunaPorNome("VlBaseINSS")
            .Editavel = True
            .Visivel = False
            .Obrigatorio = True
            .Largura = 20
            .Mascara = "###,##0.00"
            .AlinhamentoConteudo = SUGridAlignment.Center
            .AlinhamentoTitulo = SUGridAlignment.Center
        End With
        ' Hidden digits-only copy of the inscription number. The change comparison and the Indice
        ' keys in funVerificaAlteracao use it in place of the masked NrInscricao.
        glfGrid.AdicionaColuna("NrInscricaoN", SULibrary.enuGridColumnType.uGridLong, "")
        With glfGrid.ColunaPorNome("NrInscricaoN")
            .Editavel = False
            .Visivel = False
            .Obrigatorio = False
            .Largura = 20
            .AlinhamentoConteudo = SUGridAlignment.Center
            .AlinhamentoTitulo = SUGridAlignment.Center
        End With
    End Sub

    ''' <summary>
    ''' Finds the months that a save ("G") or a delete (any other value; Exclui passes "E") affects,
    ''' asks for confirmation and clears the eSocial queue date of each of those months. It returns
    ''' False only when the user declines. When no rows were loaded, it returns True without any
    ''' prompt.
    ''' </summary>
    Private Function funVerificaAlteracao(parGravaExclui As String) As Boolean
        Dim objcontainerverificaalteracao As clsContainer
        Dim parAprend As String
        Dim cont As Short
        Dim parchaveReg As String

        parAprend = ""
        parchaveReg = ""

        funVerificaAlteracao = True
        objcontainerverificaalteracao = New clsContainer

        ' Working list with one row per affected month. DT_MESANO is that month, and Indice joins
        ' the start date as YYYYMMDD, the type and the digits-only number, forming the key used to
        ' remove unchanged rows.
        objcontainerverificaalteracao.AddField("DT_MESANO", enuContainerDataType.dtDate)
        objcontainerverificaalteracao.AddField("TpInscricao", enuContainerDataType.dtLong)
        objcontainerverificaalteracao.AddField("NrInscricao", enuContainerDataType.dtString)
        objcontainerverificaalteracao.AddField("Calculo", enuContainerDataType.dtLong)
        objcontainerverificaalteracao.AddField("Inicio", enuContainerDataType.dtDate)
        objcontainerverificaalteracao.AddField("Termino", enuContainerDataType.dtDate)
        objcontainerverificaalteracao.AddField("VlRemuneracao", enuContainerDataType.dtCurrency)
        objcontainerverificaalteracao.AddField("VlBaseINSS", enuContainerDataType.dtCurrency)
        objcontainerverificaalteracao.AddField("Indice", enuContainerDataType.dtString)
        objcontainerverificaalteracao.AddField("idCatTrabalhador", enuContainerDataType.dtString)

        If locContainerValidaAlteracao.Count <> 0 Then
            locContainerValidaAlteracao.MoveFirst()
            While Not locContainerValidaAlteracao.EOF
                ' The working list starts empty, so when saving every original row is expanded.
                ' Only an identical row that was already added is skipped, which keeps duplicates
                ' from being expanded twice.
                If parGravaExclui = "G" Then
                    If Not objcontainerverificaalteracao.LocateWhere("TpInscricao = '" & locContainerValidaAlteracao.Fields("TpInscricao").AsInteger & "' and NrInscricao = '" & Replace(Replace(locContainerValidaAlteracao.Fields("NrInscricaoN").AsString, ".", ""), "-", "") _
                                                                     & "' and Calculo = " & locContainerValidaAlteracao.Fields("Calculo").AsInteger _
                                                                     & " and Inicio = '" & CDate6("01/" & locContainerValidaAlteracao.Fields("Inicio").AsString) _
                                                                     & "' and Termino = '" & CDate6("01/" & locContainerValidaAlteracao.Fields("Termino").AsString) _
                                                                     & "' and CStr(VlRemuneracao) = '" & locContainerValidaAlteracao.Fields("VlRemuneracao").AsCurrency _
                                                                     & "' and CStr(VlBaseINSS) = '" & locContainerValidaAlteracao.Fields("VlBaseINSS").AsCurrency & "' " _
                                                                     & "AND idCatTrabalhador = '" & locContainerValidaAlteracao.Fields("idCatTrabalhador").AsString & "'", True) Then

                        ' Only periods that start or end on or before the reference month are
                        ' considered. The YYYYMM text compares correctly, for example "202401" <=
                        ' "202403", and periods lying wholly after glbDtRef add nothing.
                        If Format6(locContainerValidaAlteracao.Fields("Inicio").AsString, "YYYYMM", 0, 0) <= Format6(glbDtRef, "YYYYMM", 0, 0) _
                            Or Format6(locContainerValidaAlteracao.Fields("Termino").AsString, "YYYYMM", 0, 0) <= Format6(glbDtRef, "YYYYMM", 0, 0) Then

                            ' Expands the period into one row per month, both ends included. For
                            ' Inicio 01/2024 and Termino 03/2024, DateDiff gives 2, so cont runs
                            ' from 0 to 2 and writes 01/2024, 02/2024 and 03/2024.
                            For cont = 0 To DateDiff6("m", locContainerValidaAlteracao.FieldByName("Inicio").AsDate, locContainerValidaAlteracao.FieldByName("Termino").AsDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                parAprend = Trim(If(cont = 0, Format6(locContainerValidaAlteracao.FieldByName("Inicio").AsDate, "MM/YYYY", 0, 0), Format6(DateAdd6("m", cont, locContainerValidaAlteracao.FieldByName("Inicio").AsDate), "MM/YYYY", 0, 0)))
                                objcontainerverificaalteracao.Insert()
                                objcontainerverificaalteracao.FieldByName("DT_MESANO").AsDate = "01/" & parAprend
                                objcontainerverificaalteracao.FieldByName("TpInscricao").AsInteger = locContainerValidaAlteracao.Fields("TpInscricao").AsInteger
                                objcontainerverificaalteracao.FieldByName("NrInscricao").AsString = Replace(Replace(locContainerValidaAlteracao.Fields("NrInscricaoN").AsString, ".", ""), "-", "")
                                objcontainerverificaalteracao.FieldByName("Calculo").AsInteger = locContainerValidaAlteracao.Fields("Calculo").AsInteger
                                objcontainerverificaalteracao.FieldByName("Inicio").AsDate = CDate6("01/" & locContainerValidaAlteracao.Fields("Inicio").AsString)
                                objcontainerverificaalteracao.FieldByName("Termino").AsDate = CDate6("01/" & locContainerValidaAlteracao.Fields("Termino").AsString)
                                objcontainerverificaalteracao.FieldByName("VlRemuneracao").AsCurrency = locContainerValidaAlteracao.Fields("VlRemuneracao").AsCurrency
                                objcontainerverificaalteracao.FieldByName("VlBaseINSS").AsCurrency = locContainerValidaAlteracao.Fields("VlBaseINSS").AsCurrency
                                objcontainerverificaalteracao.FieldByName("Indice").AsString = Format6("01/" & locContainerValidaAlteracao.Fields("Inicio").AsString, "YYYYMMDD", 0, 0) & locContainerValidaAlteracao.Fields("TpInscricao").AsInteger & locContainerValidaAlteracao.Fields("NrInscricaoN").AsString
                                objcontainerverificaalteracao.FieldByName("idCatTrabalhador").AsString = locContainerValidaAlteracao.Fields("idCatTrabalhador").AsString
                            Next
                        End If
                    End If
                Else
                    ' When deleting, no lookup is made, so every original row that touches the
                    ' reference month contributes all of its months.
                    If Format6(locContainerValidaAlteracao.Fields("Inicio").AsString, "YYYYMM", 0, 0) <= Format6(glbDtRef, "YYYYMM", 0, 0) _
                        Or Format6(locContainerValidaAlteracao.Fields("Termino").AsString, "YYYYMM", 0, 0) <= Format6(glbDtRef, "YYYYMM", 0, 0) Then

                        For cont = 0 To DateDiff6("m", locContainerValidaAlteracao.FieldByName("Inicio").AsDate, locContainerValidaAlteracao.FieldByName("Termino").AsDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            parAprend = Trim(If(cont = 0, Format6(locContainerValidaAlteracao.FieldByName("Inicio").AsDate, "MM/YYYY", 0, 0), Format6(DateAdd6("m", cont, locContainerValidaAlteracao.FieldByName("Inicio").AsDate), "MM/YYYY", 0, 0)))
                            objcontainerverificaalteracao.Insert()
                            objcontainerverificaalteracao.FieldByName("DT_MESANO").AsDate = "01/" & parAprend
                            objcontainerverificaalteracao.FieldByName("TpInscricao").AsInteger = locContainerValidaAlteracao.Fields("TpInscricao").AsInteger
                            objcontainerverificaalteracao.FieldByName("NrInscricao").AsString = Replace(Replace(locContainerValidaAlteracao.Fields("NrInscricaoN").AsString, ".", ""), "-", "")
                            objcontainerverificaalteracao.FieldByName("Calculo").AsInteger = locContainerValidaAlteracao.Fields("Calculo").AsInteger
                            objcontainerverificaalteracao.FieldByName("Inicio").AsDate = CDate6("01/" & locContainerValidaAlteracao.Fields("Inicio").AsString)
                            objcontainerverificaalteracao.FieldByName("Termino").AsDate = CDate6("01/" & locContainerValidaAlteracao.Fields("Termino").AsString)
                            objcontainerverificaalteracao.FieldByName("VlRemuneracao").AsCurrency = locContainerValidaAlteracao.Fields("VlRemuneracao").AsCurrency
                            objcontainerverificaalteracao.FieldByName("VlBaseINSS").AsCurrency = locContainerValidaAlteracao.Fields("VlBaseINSS").AsCurrency
                            objcontainerverificaalteracao.FieldByName("Indice").AsString = Format6("01/" & locContainerValidaAlteracao.Fields("Inicio").AsString, "YYYYMMDD", 0, 0) & locContainerValidaAlteracao.Fields("TpInscricao").AsInteger & locContainerValidaAlteracao.Fields("NrInscricaoN").AsString
                            objcontainerverificaalteracao.FieldByName("idCatTrabalhador").AsString = locContainerValidaAlteracao.Fields("idCatTrabalhador").AsString
                        Next
                    End If
                End If
                locContainerValidaAlteracao.MoveNext()
            End While
            ' Second pass over the current grid. Rows with a blank TpInscricao, such as the empty
            ' row at the end, are skipped.
            Me.glfGrid.Dados.MoveFirst()
            While Not Me.glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("TpInscricao").AsString <> "" Then
                    If parGravaExclui = "G" Then
                        ' A grid row with no identical entry in the working list is new or edited,
                        ' so its months are added when it touches the reference month.
                        If Not objcontainerverificaalteracao.LocateWhere("TpInscricao = " & Me.glfGrid.Dados.Fields("TpInscricao").AsInteger _
                                                                     & " and NrInscricao = '" & Me.glfGrid.Dados.Fields("NrInscricaoN").AsString & "'" _
                                                                     & " and Calculo = " & Me.glfGrid.Dados.Fields("Calculo").AsInteger _
                                                                     & " and Inicio = '" & CDate6("01/" & Me.glfGrid.Dados.Fields("Inicio").AsString) _
                                                                     & "' and Termino = '" & CDate6("01/" & Me.glfGrid.Dados.Fields("Termino").AsString) _
                                                                     & "' and CStr(VlRemuneracao) = '" & Me.glfGrid.Dados.Fields("VlRemuneracao").AsCurrency _
                                                                     & "' and CStr(VlBaseINSS) = '" & Me.glfGrid.Dados.Fields("VlBaseINSS").AsCurrency _
                                                                     & "' and idCatTrabalhador = '" & glfGrid.Dados.Fields("idCatTrabalhador").AsString & "'", True) Then

                            If Format6(Me.glfGrid.Dados.Fields("Inicio").AsString, "YYYYMM", 0, 0) <= Format6(glbDtRef, "YYYYMM", 0, 0) _
                                Or Format6(Me.glfGrid.Dados.Fields("Termino").AsString, "YYYYMM", 0, 0) <= Format6(glbDtRef, "YYYYMM", 0, 0) Then

                                For cont = 0 To DateDiff6("m", Me.glfGrid.Dados.FieldByName("Inicio").AsDate, Me.glfGrid.Dados.FieldByName("Termino").AsDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                    parAprend = Trim(If(cont = 0, Format6(Me.glfGrid.Dados.FieldByName("Inicio").AsDate, "MM/YYYY", 0, 0), Format6(DateAdd6("m", cont, Me.glfGrid.Dados.FieldByName("Inicio").AsDate), "MM/YYYY", 0, 0)))
                                    objcontainerverificaalteracao.Insert()
                                    objcontainerverificaalteracao.FieldByName("DT_MESANO").AsDate = "01/" & parAprend
                                    objcontainerverificaalteracao.FieldByName("TpInscricao").AsInteger = Me.glfGrid.Dados.Fields("TpInscricao").AsInteger
                                    objcontainerverificaalteracao.FieldByName("NrInscricao").AsString = Replace(Replace(Me.glfGrid.Dados.Fields("NrInscricaoN").AsString, ".", ""), "-", "")
                                    objcontainerverificaalteracao.FieldByName("Calculo").AsInteger = Me.glfGrid.Dados.Fields("Calculo").AsInteger
                                    objcontainerverificaalteracao.FieldByName("Inicio").AsDate = CDate6("01/" & Me.glfGrid.Dados.Fields("Inicio").AsString)
                                    objcontainerverificaalteracao.FieldByName("Termino").AsDate = CDate6("01/" & Me.glfGrid.Dados.Fields("Termino").AsString)
                                    objcontainerverificaalteracao.FieldByName("VlRemuneracao").AsCurrency = Me.glfGrid.Dados.Fields("VlRemuneracao").AsCurrency
                                    objcontainerverificaalteracao.FieldByName("VlBaseINSS").AsCurrency = Me.glfGrid.Dados.Fields("VlBaseINSS").AsCurrency
                                    objcontainerverificaalteracao.FieldByName("Indice").AsString = Format6("01/" & Me.glfGrid.Dados.Fields("Inicio").AsString, "YYYYMMDD", 0, 0) & Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Me.glfGrid.Dados.Fields("NrInscricaoN").AsString
                                    objcontainerverificaalteracao.FieldByName("idCatTrabalhador").AsString = Me.glfGrid.Dados.Fields("idCatTrabalhador").AsString

                                Next
                            End If
                        Else
                            ' The grid row matches an entry, so it is unchanged. Every working row
                            ' with its Indice key is removed so that unchanged periods do not
                            ' cause a prompt. The cursor advances only when nothing was deleted.
                            parchaveReg = Format6(Me.glfGrid.Dados.Fields("Inicio").AsDate, "YYYYMMDD", 0, 0) & Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Me.glfGrid.Dados.Fields("NrInscricaoN").AsString
                            objcontainerverificaalteracao.MoveFirst()
                            While Not objcontainerverificaalteracao.EOF
                                If objcontainerverificaalteracao.FieldByName("Indice").AsString = parchaveReg Then
                                    objcontainerverificaalteracao.Delete()
                                Else
                                    objcontainerverificaalteracao.MoveNext()
                                End If
                            End While
                        End If
                    Else
                        ' When deleting, every filled grid row that touches the reference month
                        ' also contributes its months, whatever changed.
                        If Format6(Me.glfGrid.Dados.Fields("Inicio").AsString, "YYYYMM", 0, 0) <= Format6(glbDtRef, "YYYYMM", 0, 0) _
                            Or Format6(Me.glfGrid.Dados.Fields("Termino").AsString, "YYYYMM", 0, 0) <= Format6(glbDtRef, "YYYYMM", 0, 0) Then

                            For cont = 0 To DateDiff6("m", Me.glfGrid.Dados.FieldByName("Inicio").AsDate, Me.glfGrid.Dados.FieldByName("Termino").AsDate, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                parAprend = Trim(If(cont = 0, Format6(Me.glfGrid.Dados.FieldByName("Inicio").AsDate, "MM/YYYY", 0, 0), Format6(DateAdd6("m", cont, Me.glfGrid.Dados.FieldByName("Inicio").AsDate), "MM/YYYY", 0, 0)))
                                objcontainerverificaalteracao.Insert()
                                objcontainerverificaalteracao.FieldByName("DT_MESANO").AsDate = "01/" & parAprend
                                objcontainerverificaalteracao.FieldByName("TpInscricao").AsInteger = Me.glfGrid.Dados.Fields("TpInscricao").AsInteger
                                objcontainerverificaalteracao.FieldByName("NrInscricao").AsString = Replace(Replace(Me.glfGrid.Dados.Fields("NrInscricaoN").AsString, ".", ""), "-", "")
                                objcontainerverificaalteracao.FieldByName("Calculo").AsInteger = Me.glfGrid.Dados.Fields("Calculo").AsInteger
                                objcontainerverificaalteracao.FieldByName("Inicio").AsDate = CDate6("01/" & Me.glfGrid.Dados.Fields("Inicio").AsString)
                                objcontainerverificaalteracao.FieldByName("Termino").AsDate = CDate6("01/" & Me.glfGrid.Dados.Fields("Termino").AsString)
                                objcontainerverificaalteracao.FieldByName("VlRemuneracao").AsCurrency = Me.glfGrid.Dados.Fields("VlRemuneracao").AsCurrency
                                objcontainerverificaalteracao.FieldByName("VlBaseINSS").AsCurrency = Me.glfGrid.Dados.Fields("VlBaseINSS").AsCurrency
                                objcontainerverificaalteracao.FieldByName("Indice").AsString = Format6("01/" & Me.glfGrid.Dados.Fields("Inicio").AsString, "YYYYMMDD", 0, 0) & Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Me.glfGrid.Dados.Fields("NrInscricaoN").AsString
                                objcontainerverificaalteracao.FieldByName("idCatTrabalhador").AsString = Me.glfGrid.Dados.Fields("idCatTrabalhador").AsString
                            Next
                        End If
                    End If
                End If
                Me.glfGrid.Dados.MoveNext()
            End While
            ' Confirmation is asked only when some month is affected. On Yes, each month's queue
            ' date is cleared for this contract, and the loop stops after the first failure, which
            ' is reported while the method still returns True.
            If objcontainerverificaalteracao.Count > 0 Then
                If supFMsgBox("Esta alteração gera impacto no eSocial, confirma a alteração?", 36, 0) = MsgBoxResult.Yes Then
                    While Not objcontainerverificaalteracao.EOF
                        If Not funFichaFinanceiraHeaderCalculo_SetNullDtEnvioFila(CDate6(Format6(objcontainerverificaalteracao.FieldByName("DT_MESANO").AsDate, "DD/MM/YYYY", 0, 0)), Val(glfcdMatricula), Val(glfSqcontrato)) Then
                            supSMsgBox("Não foi possível atualizar a data de envio para fila do eSocial.", 16)
                            Exit While
                        End If
                        objcontainerverificaalteracao.MoveNext()
                    End While
                Else
                    funVerificaAlteracao = False
                End If
            End If

        End If

    End Function

    ''' <summary>
    ''' Loads the selected contract's rows into the grid and formats the inscription numbers by
    ''' type. It also maps stored verbas to combo codes, takes the change snapshot, adds an empty
    ''' entry row and disables save and delete when the calculation is closed.
    ''' </summary>
    Private Sub InicializaCampos()
        Dim rsAprend As DAORecordset
        Dim strSQL As String = "SELECT * FROM MovimentoMultiploVinculo"
        Dim conteudoGrid As String = ""

        locContainerValidaAlteracao = New clsContainer

        If (Not supCreateRecordset(strSQL & " WHERE CD_MATRICULA = " & Val(glfcdMatricula) & " AND SQ_CONTRATO = " & Val(glfSqcontrato), 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma, rsAprend)) = 0 Then
            ' The grid is emptied first, so selecting another employee replaces the rows and never
            ' appends to them.
            Me.glfGrid.Dados.DeleteAll()
            While Not rsAprend.EOF

                Me.glfGrid.Dados.Insert()
                Me.glfGrid.Dados.Fields("TpInscricao").AsInteger = rsAprend("TP_INSCRICAO").Value
                ' When the number, stripped of ".", "-" and "/", evaluates to 0, both the masked
                ' and the digits-only columns stay blank.
                If Val(Replace(Replace(Replace(rsAprend("NR_INSCRICAO").Value, ".", ""), "-", ""), "/", "")) = 0 Then
                    Me.glfGrid.Dados.Fields("NrInscricaoN").AsString = ""
                    Me.glfGrid.Dados.Fields("NrInscricao").AsString = ""
                Else
                    If Me.glfGrid.Dados.Fields("TpInscricao").AsInteger = 1 Then
                        ' Type 1 uses the CNPJ mask, so 11222333000181 shows as
                        ' "11.222.333/0001-81". Stripping the mask again gives NrInscricaoN, which
                        ' keeps any leading zeros the mask restored.
                        Me.glfGrid.Dados.Fields("NrInscricao").AsString = Format6(rsAprend("NR_INSCRICAO").Value, "00\.000\.000/0000-00", 0, 0)
                        conteudoGrid = Format6(rsAprend("NR_INSCRICAO").Value, "00\.000\.000/0000-00", 0, 0)
                        conteudoGrid = Replace(Replace(Replace(conteudoGrid, ".", ""), "-", ""), "/", "")
                        Me.glfGrid.Dados.Fields("NrInscricaoN").AsString = conteudoGrid
                    Else
                        ' Any other type uses the CPF mask, so 12345678901 shows as
                        ' "123.456.789-01", and the stripped copy becomes NrInscricaoN.
                        Me.glfGrid.Dados.Fields("NrInscricao").AsString = Format6(rsAprend("NR_INSCRICAO").Value, "000\.000\.000\-00", 0, 0)
                        conteudoGrid = Format6(rsAprend("NR_INSCRICAO").Value, "000\.000\.000\-00", 0, 0)
                        conteudoGrid = Replace(Replace(conteudoGrid, ".", ""), "-", "")
                        Me.glfGrid.Dados.Fields("NrInscricaoN").AsString = conteudoGrid
                    End If
                End If

                ' Maps the stored verba, which may be one of the contribuinte individual codes,
                ' back to the combo value. An unknown code yields 0, the blank item.
                Me.glfGrid.Dados.Fields("Calculo").AsInteger = ObterCdVerbaParaGrid(rsAprend("CD_VERBA").Value)
                Me.glfGrid.Dados.Fields("Inicio").AsString = Format6(rsAprend("DT_INICIO").Value, "mm/yyyy", 0, 0)
                Me.glfGrid.Dados.Fields("Termino").AsString = Format6(rsAprend("DT_TERMINO").Value, "mm/yyyy", 0, 0)
                ' Null amounts load as 0, so the amount fields always hold a currency value for
                ' the comparisons and the save.
                Me.glfGrid.Dados.Fields("VlRemuneracao").AsCurrency = If(IsNull(rsAprend("VL_REMUNERACAO").Value), 0, rsAprend("VL_REMUNERACAO").Value)
                Me.glfGrid.Dados.Fields("VlBaseINSS").AsCurrency = If(IsNull(rsAprend("VL_BASE_INSS").Value), 0, rsAprend("VL_BASE_INSS").Value)
                Me.glfGrid.Dados.Fields("idCatTrabalhador").AsString = rsAprend("cdCategoriaTrabalhador_eSocial").Value
                ' A category of "0" or "" is shown blank with no description. Any other code gets
                ' its description from the eSocial helper.
                If Not Me.glfGrid.Dados.Fields("idCatTrabalhador").AsString = "0" And Not Me.glfGrid.Dados.Fields("idCatTrabalhador").AsString = "" Then
                    Me.glfGrid.Dados.Fields("catTrabalhador").AsString = glfClsSocialValida.BuscaCategoriaTrabalhador(rsAprend("cdCategoriaTrabalhador_eSocial").Value)
                Else
                    Me.glfGrid.Dados.Fields("idCatTrabalhador").AsString = ""
                End If
                rsAprend.MoveNext()
            End While
            Me.glfGrid.Dados.MoveLast()
            rsAprend.Close()
            'carregando o container para confirmar a exclusao/alteração
            locContainerValidaAlteracao.LoadFromContainer(Me.glfGrid.Dados, "", False)
            ' Adds an empty row for typing a new period. It is inserted after the snapshot, so the
            ' snapshot holds only database rows, and saving skips rows whose type is 0.
            Me.glfGrid.Dados.Insert()

            ' With the calculation closed, save and delete are disabled, and the same check runs
            ' again inside each of those actions.
            If VerificaCalculoFechado(0, 9) Then
                supSMsgBox("Cálculo Total Fechado.", vbExclamation)
                Me.sbbButtonBar.Buttons("Grava").Enabled = False
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

            glfGrid.MontaGrid()
            glfGrid.Atualiza()

        End If

    End Sub

    Sub Form_Load()

        Try
            ' The employee selector is bound to the name, matrícula and contract fields. Its
            ' AposSelecaoCompleta event is what sets the contract key and loads the grid.
            Me.SelecaoFuncionario = New clsSelecionarFuncionario(Me.Form, Me.txtNmFuncionario, Me.txtCdMatricula, Me.mskSqContrato, "", False)

            ajustaPropriedadesPadrao(Me.Form)

            Me.locAlteracaoExclui = False

            ' The grid is built empty here, and rows appear only after an employee is selected.
            Me.InicializaGrade()
            Me.glfGrid.MontaGrid()
            Me.glfGrid.Atualiza()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ' glfGrid - click do botão da grade 
    Sub glfGrid_ButtonClick(ColumnName As String) Handles glfGrid.ClickButton

        Try
            ' Moves the data cursor to the clicked row before any field of it is read or written.
            glfGrid.Dados.Index = Me.trgMovimentoMultiploVinculo.RowIndex
            Select Case ColumnName
                Case "Inicio" 'Início de Contribuição Previdenciária:
                    ' Normalizes the typed month, so "032024" and "03/2024" both become "03/2024".
                    ' The calendar then opens on that month, or on the reference month when the
                    ' cell is empty.
                    glfGrid.Dados.Fields("Inicio").AsString = Replace(glfGrid.Dados.Fields("Inicio").AsString, "/", "")
                    glfGrid.Dados.Fields("Inicio").AsString = Format6(glfGrid.Dados.Fields("Inicio").AsString, "00/0000", 0, 0)
                    glbdtCalendario = Format6(glfGrid.Dados.Fields("Inicio").AsString, "mm/yyyy", 0, 0)
                    If glbdtCalendario = "" Then
                        glbdtCalendario = glbDtRef
                    End If
                    If supAmbienteDesktop() Then
                        ' Places the calendar next to the cell being edited. This is done only on
                        ' the desktop platform.
                        glbTopCalendario = CObj(Me.Form).Top + CObj(Me.trgMovimentoMultiploVinculo).CellRectTop - 520
                        glbLeftCalendario = CObj(Me.Form).Left + CObj(Me.trgMovimentoMultiploVinculo).CellRectLeft - 1950
                    End If

                    ' The calendar is shown modally and returns its choice through
                    ' glbdtCalendario. Only a valid date is written into the cell, and TAB is sent
                    ' afterwards so that the cell is left and its validation runs.
                    DirectCast(GPForms.frmCalendario, frmBase).Show(1, Nothing)
                    If IsDate6(glbdtCalendario) Then
                        Me.glfGrid.PreencheCelulaAtiva(Format6(glbdtCalendario, "mm/yyyy", 0, 0))
                        Me.trgMovimentoMultiploVinculo.Refresh(Me.trgMovimentoMultiploVinculo.RowIndex)
                    End If
                    SendKeys("{TAB}", False)

                Case "Termino" 'Término de Contribuição Previdenciária:
                    glfGrid.Dados.Fields("Termino").AsString = Replace(glfGrid.Dados.Fields("Termino").AsString, "/", "")
                    glfGrid.Dados.Fields("Termino").AsString = Format6(glfGrid.Dados.Fields("Termino").AsString, "00/0000", 0, 0)
                    glbdtCalendario = Format6(glfGrid.Dados.Fields("Termino").AsString, "mm/yyyy", 0, 0)
                    If glbdtCalendario = "" Then
                        glbdtCalendario = glbDtRef
                    End If
                    If supAmbienteDesktop() Then
                        glbTopCalendario = CObj(Me.Form).Top + CObj(Me.trgMovimentoMultiploVinculo).CellRectTop - 520
                        glbLeftCalendario = CObj(Me.Form).Left + CObj(Me.trgMovimentoMultiploVinculo).CellRectLeft - 1950
                    End If

                    DirectCast(GPForms.frmCalendario, frmBase).Show(1, Nothing)
                    If IsDate6(glbdtCalendario) Then
                        Me.glfGrid.PreencheCelulaAtiva(Format6(glbdtCalendario, "mm/yyyy", 0, 0))
                        Me.trgMovimentoMultiploVinculo.Refresh(Me.trgMovimentoMultiploVinculo.RowIndex)
                    End If
                    SendKeys("{TAB}", False)

                Case "idCatTrabalhador"
                    ' The lookup returns the selected code through glbItemSelect. The code fills
                    ' the cell and its description fills catTrabalhador, so the later check for an
                    ' empty description passes.
                    Me.glfClsSocialValida.ConsultaCategoriaTrabalhador()
                    If glbItemSelect <> "" And Not IsNull(glbItemSelect) Then
                        Me.glfGrid.PreencheCelulaAtiva(glbItemSelect)
                        Me.glfGrid.Dados.Fields("catTrabalhador").AsString = Me.glfClsSocialValida.BuscaCategoriaTrabalhador(glbItemSelect)
                    End If
            End Select

            ' Redraws the row so that values written straight into Dados become visible.
            Me.glfGrid.AtualizaLinha(Me.trgMovimentoMultiploVinculo.RowIndex)

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ' glfGrid - depois do validate da celula 
    Sub glfGrid_DepoisValidateCell(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.DepoisValidateCell

        ' Runs after validation succeeds and reformats the accepted number with the mask for the
        ' row's type, CNPJ for type 1 and CPF otherwise.
        Try
            Select Case ColumnName
                Case "NrInscricao"
                    If Me.glfGrid.Dados.Fields("TpInscricao").AsString = "1" Then
                        Me.glfGrid.Dados.Fields("NrInscricao").AsString = Format6(Value, "00\.000\.000/0000-00", 0, 0)
                    Else
                        Me.glfGrid.Dados.Fields("NrInscricao").AsString = Format6(Value, "000\.000\.000\-00", 0, 0)
                    End If
            End Select

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ' glfGrid - valida o conteúdo da célula 
    Sub glfGrid_CellValidate(Row As Integer, Col As Short, ColumnName As String, Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Dim rsPessoa As DAORecordset
        Dim strcpf As Object

        Try
            ' Points the cursor at the row being validated so that the Fields calls below read
            ' that row. Setting Cancel keeps the user in the cell.
            Me.glfGrid.Dados.Index = Row

            Select Case ColumnName
                Case "TpInscricao"
                    If Val(Value) = 0 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                Case "NrInscricao"

                    ' Reads the company's own inscription. If the query cannot be created, the
                    ' cell is accepted without further checks.
                    If Not supCreateRecordset("SELECT TpInscricao, NrInscricao FROM EMPRESA", 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Forward_Only, glbPlataforma, rsPessoa) Then
                        Exit Sub
                    End If
                    If Not rsPessoa.EOF Then

                        ' Type and number are concatenated on both sides and compared as text. For
                        ' type 1 and number 11222333000181 both sides read "111222333000181", and
                        ' equality rejects the entry.
                        If (rsPessoa("tpInscricao").Value & rsPessoa("nrInscricao").Value) = (Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Val(Value)) Then
                            supSMsgBox("Número de Inscrição (" & rsPessoa("nrInscricao").Value & ") da empresa deve ser diferente da empresa atual.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If


                    If Me.glfGrid.Dados.Fields("TpInscricao").AsInteger = 1 Then

                        ' For CNPJ, the digits left after removing ".", "-" and "/" must be
                        ' nonzero, number exactly 14 and pass ValidaCGC.
                        If Val(Replace(Replace(Replace(Value, ".", ""), "-", ""), "/", "")) = 0 Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        strcpf = Replace(Replace(Replace(Value, ".", ""), "-", ""), "/", "")
                        If (Not ValidaCGC(strcpf)) Or (Len6(Replace(Replace(Replace(Value, ".", ""), "-", ""), "/", "")) <> 14) Then
                            supSMsgBox("C.N.P.J. inválido.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    ElseIf Me.glfGrid.Dados.Fields("TpInscricao").AsInteger = 2 Then

                        ' For CPF, only "." and "-" are removed, and the result must be nonzero,
                        ' have exactly 11 digits and pass ValidaCPF.
                        If Val(Replace(Replace(Value, ".", ""), "-", "")) = 0 Then
                            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        If (Not ValidaCPF(Replace(Replace(Value, ".", ""), "-", ""))) Or (Len6(Replace(Replace(Value, ".", ""), "-", "")) <> 11) Then
                            supSMsgBox("C.P.F. inválido.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                    End If

                Case "Calculo"
                    If Val(Value) = 0 Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                Case "Inicio" 'Início de Contribuição Previdenciária:
                    ' Normalizes both the typed start and the row's stored end to MM/YYYY so that
                    ' the YYYYMM comparisons below use matching formats.
                    Value = Replace(Value, "/", "")
                    Value = Format6(Value, "00/0000", 0, 0)
                    Me.glfGrid.Dados.Fields("Termino").AsString = Replace(Me.glfGrid.Dados.Fields("Termino").AsString, "/", "")
                    Me.glfGrid.Dados.Fields("Termino").AsString = Format6(Me.glfGrid.Dados.Fields("Termino").AsString, "00/0000", 0, 0)

                    If Format6(Value, "YYYYMM", 0, 0) < 175301 Then
                        supSMsgBox("Início não pode ser menor que 01/1753 (" & Value & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    'Verificando Se A Data De Início E Término da  Previdencia estão coerentes
                    If Me.glfGrid.Dados.Fields("Termino").AsString <> "" Then
                        ' A start later than the end is rejected, but an equal month is allowed,
                        ' which gives a single-month period.
                        If Format6(Value, "YYYYMM", 0, 0) > Format6(Me.glfGrid.Dados.Fields("Termino").AsString, "YYYYMM", 0, 0) Then
                            supSMsgBox("Mês/Ano (" & Format6(Value, "MM/YYYY", 0, 0) & ") de Início do movimento deve ser menor do que o de Término (" & Format6(Me.glfGrid.Dados.Fields("Termino").AsString, "MM/YYYY", 0, 0) & ").", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                    End If

                    ' Rejects a start month that falls inside another row's inclusive range with
                    ' the same type, number and calculation.
                    If funVerificaIntervalo(Format6(Value, "YYYYMM", 0, 0), Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Me.glfGrid.Dados.Fields("NrInscricao").AsString, Me.glfGrid.Dados.Fields("Calculo").AsString, Row) Then
                        Cancel = True
                        supSMsgBox("Já existe movimento nessa data.", vbExclamation)
                        Exit Sub
                    End If

                Case "Termino" 'Término de Contribuição Previdenciária:
                    ' Mirrors the start checks, with the difference that here the end is always
                    ' compared with the start, even when the start is blank.
                    Value = Replace(Value, "/", "")
                    Value = Format6(Value, "00/0000", 0, 0)
                    Me.glfGrid.Dados.Fields("Inicio").AsString = Replace(Me.glfGrid.Dados.Fields("Inicio").AsString, "/", "")
                    Me.glfGrid.Dados.Fields("Inicio").AsString = Format6(Me.glfGrid.Dados.Fields("Inicio").AsString, "00/0000", 0, 0)

                    If Format6(Value, "YYYYMM", 0, 0) < 175301 Then
                        supSMsgBox("Término não pode ser menor que 01/1753 (" & Value & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    'Verificando Se A Data De Início E Término da  Previdencia estão coerentes
                    If Format6(Value, "YYYYMM", 0, 0) < Format6(Me.glfGrid.Dados.Fields("Inicio").AsString, "YYYYMM", 0, 0) Then
                        supSMsgBox("Mês/Ano (" & Format6(Value, "MM/YYYY", 0, 0) & ") de Término do movimento deve ser maior que do Início (" & Format6(Me.glfGrid.Dados.Fields("Inicio").AsString, "MM/YYYY", 0, 0) & ").", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    ' Rejects an end month that falls inside another row's range with the same
                    ' type, number and calculation.
                    If funVerificaIntervalo(Format6(Value, "YYYYMM", 0, 0), Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Me.glfGrid.Dados.Fields("NrInscricao").AsString, Me.glfGrid.Dados.Fields("Calculo").AsString, Row) Then
                        Cancel = True
                        supSMsgBox("Já existe movimento nessa data.", vbExclamation)
                        Exit Sub
                    End If
                Case "idCatTrabalhador"
                    ' A non-numeric code clears the description, and the empty description then
                    ' causes the rejection below.
                    If (IsNumeric6(Value)) Then
                        glfGrid.Dados.Fields("catTrabalhador").AsString = glfClsSocialValida.BuscaCategoriaTrabalhador(CShort(Value))
                    Else
                        glfGrid.Dados.Fields("catTrabalhador").AsString = ""
                    End If

                    If glfGrid.Dados.Fields("catTrabalhador").AsString = "" Then
                        Cancel = True
                        supSMsgBox("Categoria do trabalhador inválida.", vbExclamation)
                        Me.glfGrid.AtualizaLinha(Row)
                        Me.glfGrid.Atualiza()
                        Exit Sub
                    End If

                    ' Checks the category against the other grid rows. The message depends on the
                    ' typed code: when that code is in the contribuinte individual group, the
                    ' conflict is with a row outside the group, and the other way round.
                    Dim valido As Boolean = ValidarCodigoCategoriaTrabalhoESocial(Value, Format6(glfGrid.Dados.Fields("Inicio"), "YYYYMM", 0, 0), Format6(glfGrid.Dados.Fields("Termino"), "YYYYMM", 0, 0), Row)
                    If Not valido Then
                        Cancel = True
                        supSMsgBox(
                            If(ValidarCodigoCatTrabalhoContribuinteIndividual(Integer.Parse(Value)),
                               CONST_MENSGEM_ERRO_NAO_CONTIBUINTE_INIDIVUAL,
                               CONST_MENSGEM_ERRO_CONTIBUINTE_INIDIVUAL),
                            vbExclamation)
                        Me.glfGrid.AtualizaLinha(Row)
                        Me.glfGrid.Atualiza()
                        Exit Sub
                    End If

            End Select

            ' Refreshes the row and the grid after a cell is accepted, because several cases write
            ' to other columns of the row.
            Me.glfGrid.AtualizaLinha(Row)
            Me.glfGrid.Atualiza()

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Returns True when the YYYYMM month parData falls within the inclusive range of another row
    ''' that has the same type-plus-number key and the same calculation. The row whose Index equals
    ''' parLinha is excluded. For example, a row from 01/2024 to 06/2024 makes 202403 conflict.
    ''' </summary>
    Private Function funVerificaIntervalo(parData As Object, parInscricao As Object, parCalculo As Object, parLinha As Object) As Boolean

        Dim objcontainerverificaintervalo As clsContainer

        objcontainerverificaintervalo = New clsContainer
        ' The scan runs over a container loaded from the grid rows, not over glfGrid.Dados itself,
        ' while Grava and Exclui walk glfGrid.Dados with their own cursor.
        objcontainerverificaintervalo.LoadFromContainer(Me.glfGrid.Dados, "", False)

        funVerificaIntervalo = False

        objcontainerverificaintervalo.MoveFirst()
        While Not objcontainerverificaintervalo.EOF
            If (parData >= Format6(objcontainerverificaintervalo.Fields("Inicio").AsString, "YYYYMM", 0, 0)) And (parData <= Format6(objcontainerverificaintervalo.Fields("Termino").AsString, "YYYYMM", 0, 0)) And _
                                        (objcontainerverificaintervalo.Fields("TpInscricao").AsInteger & objcontainerverificaintervalo.Fields("NrInscricao").AsString = parInscricao) And (objcontainerverificaintervalo.Fields("Calculo").AsString = parCalculo) And (parLinha <> objcontainerverificaintervalo.Index) Then
                funVerificaIntervalo = True
                Exit Function
            Else
                objcontainerverificaintervalo.MoveNext()
            End If
        End While
    End Function

    ''' <summary>
    ''' Deletes all of the contract's movements. The order is user confirmation, the
    ''' closed-calculation check, the financial-record prompt, pruning of incomplete rows, the
    ''' overlap check, the eSocial prompt, authorization, and then the transactional delete with the
    ''' deletion of financial records.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        On Error GoTo L1
        If supConfirmaExclusao Then
            If VerificaCalculoFechado(0, 9) Then
                supSMsgBox(CONST_MENSAGEM_ERRO_FOLHA, vbExclamation)
                Exit Sub
            End If
            If Not ChecharSeDeveSerExcluidaFichaFinanceira(glbCdPessoa, glbDtRef) Then
                Exit Sub
            End If
            Me.glfGrid.Dados.MoveFirst()
            While Not Me.glfGrid.Dados.EOF
                ' Removes from the grid any row with an empty required field, except the row at
                ' Index 1, so that the overlap and change checks look only at complete rows.
                If (Me.glfGrid.Dados.Fields("TpInscricao").AsInteger = 0 _
                    Or Me.glfGrid.Dados.Fields("NrInscricao").AsString = "" _
                    Or Me.glfGrid.Dados.Fields("Calculo").AsInteger = 0 _
                    Or Me.glfGrid.Dados.Fields("Inicio").AsString = "" _
                    Or Me.glfGrid.Dados.Fields("Termino").AsString = "" _
                    Or Me.glfGrid.Dados.Fields("VlRemuneracao").AsString = "" _
                    Or Me.glfGrid.Dados.Fields("VlBaseINSS").AsString = "" _
                    Or Me.glfGrid.Dados.Fields("idCatTrabalhador").AsString = "") Then

                    If Me.glfGrid.Dados.Index <> 1 Then
                        Me.glfGrid.Dados.Delete()
                    End If
                End If
                Me.glfGrid.Dados.MoveNext()
            End While

            ' Applies the same start and end overlap checks as saving, and any conflict stops the
            ' deletion.
            Me.glfGrid.Dados.MoveFirst()
            While Not Me.glfGrid.Dados.EOF
                If funVerificaIntervalo(Format6(Me.glfGrid.Dados.Fields("Inicio").AsString, "YYYYMM", 0, 0), Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Me.glfGrid.Dados.Fields("NrInscricao").AsString, Me.glfGrid.Dados.Fields("Calculo").AsString, Me.glfGrid.Dados.Index) Then
                    supSMsgBox("Existe conflito entre os intervalos do mesmo Tipo e Número de Inscrição para o mesmo cálculo.", vbExclamation)
                    Exit Sub
                ElseIf funVerificaIntervalo(Format6(Me.glfGrid.Dados.Fields("Termino").AsString, "YYYYMM", 0, 0), Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Me.glfGrid.Dados.Fields("NrInscricao").AsString, Me.glfGrid.Dados.Fields("Calculo").AsString, Me.glfGrid.Dados.Index) Then
                    supSMsgBox("Existe conflito entre os intervalos do mesmo Tipo e Número de Inscrição para o mesmo cálculo.", vbExclamation)
                    Exit Sub
                End If
                Me.glfGrid.Dados.MoveNext()
            End While

            ' "E" adds the months of every original row and every grid row that touches the
            ' reference month, with no matching step.
            If Not funVerificaAlteracao("E") Then
                Exit Sub
            End If
            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                supBeginTrans()

                ' Removes every stored row of the contract. A failure jumps to the L1 error
                ' handler.
                glbSQL = "DELETE FROM MovimentoMultiploVinculo"
                glbSQL = glbSQL & " WHERE CD_MATRICULA = " & Val(glfcdMatricula)
                glbSQL = glbSQL & " AND SQ_CONTRATO = " & Val(glfSqcontrato)

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    GoTo L1
                End If

                supLogAtualizacao(sbbButtonBar.Menu, "EXC MovimentoMultiploVinculo-CD_MATRICULA:" & Val(glfcdMatricula) & " SQ_CONTRATO = " & Val(glfSqcontrato))

                ' Deletes this month's financial records for every contract of glbCdPessoa inside
                ' the same transaction, then clears the calculation results for this contract.
                DeletarFichaFinanceira(glbCdPessoa, glbDtRef)
                FiltroResultadoDeleta(glfcdMatricula, glfSqcontrato, 0)

                supCommitTrans()

                supLimpaForm(Me.Form)
            End If

        End If
        Exit Sub
' supVerificaErro decides what happens. A result of 1 retries the failing statement with Resume, 2
' clears the form, and any other result simply leaves.
L1:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the grid as the contract's full set of movements. Every row is checked first, then the
    ''' person's other contracts, then the eSocial prompt. The stored rows are then deleted and
    ''' reinserted in one transaction.
    ''' </summary>
    Sub sbbButtonBar_Grava()
        Dim parAprend As String
        Dim locMensagemCritica As String = String.Empty
        Dim msgErrorAprend As String = String.Empty

        On Error GoTo L1

        ' A closed calculation blocks saving before anything else is checked.
        If VerificaCalculoFechado(0, 9) Then
            supSMsgBox(CONST_MENSAGEM_ERRO_FOLHA, vbExclamation)
            Exit Sub
        End If

        ' When a financial record already exists for the person in the reference month, the user
        ' must agree to its deletion before saving continues.
        If Not ChecharSeDeveSerExcluidaFichaFinanceira(glbCdPessoa, glbDtRef) Then
            Exit Sub
        End If
        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Me.glfGrid.Dados.MoveFirst()
            While Not Me.glfGrid.Dados.EOF

                ' "0" is the blank combo item. Focus is sent to the offending column of that row
                ' before exiting.
                If Trim(Me.glfGrid.Dados.Fields("TpInscricao").AsString) = "0" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Me.trgMovimentoMultiploVinculo.ColumnIndex = 1
                    Me.trgMovimentoMultiploVinculo.RowIndex = Me.glfGrid.Dados.Index
                    Exit Sub
                ElseIf Trim(Me.glfGrid.Dados.Fields("NrInscricao").AsString) = "0" Then
                    supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                    Me.trgMovimentoMultiploVinculo.ColumnIndex = 2
                    Me.trgMovimentoMultiploVinculo.RowIndex = Me.glfGrid.Dados.Index
                    Exit Sub
                End If

                ' Both the start and the end month of each row are tested against the other rows,
                ' and the first conflict aborts the save.
                If funVerificaIntervalo(Format6(Me.glfGrid.Dados.Fields("Inicio").AsString, "YYYYMM", 0, 0), Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Me.glfGrid.Dados.Fields("NrInscricao").AsString, Me.glfGrid.Dados.Fields("Calculo").AsString, Me.glfGrid.Dados.Index) Then
                    supSMsgBox("Existe conflito entre os intervalos do mesmo Tipo e Número de Inscrição para o mesmo cálculo.", vbExclamation)
                    Exit Sub
                ElseIf funVerificaIntervalo(Format6(Me.glfGrid.Dados.Fields("Termino").AsString, "YYYYMM", 0, 0), Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & Me.glfGrid.Dados.Fields("NrInscricao").AsString, Me.glfGrid.Dados.Fields("Calculo").AsString, Me.glfGrid.Dados.Index) Then
                    supSMsgBox("Existe conflito entre os intervalos do mesmo Tipo e Número de Inscrição para o mesmo cálculo.", vbExclamation)
                    Exit Sub
                End If

                ' Any row with a type must have a category code that is neither empty nor 0, and a
                ' description found for that code.
                If (Trim(Me.glfGrid.Dados.Fields("TpInscricao").AsString) <> "") And
                    (Me.glfGrid.Dados.Fields("idCatTrabalhador").AsString = "" Or
                     Me.glfGrid.Dados.Fields("idCatTrabalhador").AsString = "0" Or
                     Me.glfGrid.Dados.Fields("catTrabalhador").AsString = "") Then

                    supSMsgBox("O campo Cat. Do Trabalhador é obrigatório.", vbExclamation)
                    Exit Sub
                End If

                ' Rejects the row when another grid row in the opposite category group has a range
                ' that contains this row's start or end.
                Dim valido As Boolean = ValidarCodigoCategoriaTrabalhoESocial(Me.glfGrid.Dados.Fields("idCatTrabalhador").AsInteger,
                                                                              Format6(Me.glfGrid.Dados.Fields("Inicio"), "YYYYMM", 0, 0),
                                                                              Format6(Me.glfGrid.Dados.Fields("Termino"), "YYYYMM", 0, 0),
                                                                              Me.glfGrid.Dados.Index)
                If Not valido Then
                    supSMsgBox(If(ValidarCodigoCatTrabalhoContribuinteIndividual(Me.glfGrid.Dados.Fields("idCatTrabalhador").AsInteger),
                                  CONST_MENSGEM_ERRO_NAO_CONTIBUINTE_INIDIVUAL,
                                  CONST_MENSGEM_ERRO_CONTIBUINTE_INIDIVUAL),
                               vbExclamation)
                    Exit Sub
                End If

                Me.glfGrid.Dados.MoveNext()
            End While
            ' Checks the grid against the movements of the person's other contracts. The message
            ' comes back ByRef from the first conflicting movement.
            If Not ValidarMovimentoCadastradoComBaseEmOutrosContratos(Integer.Parse(Val(glfcdMatricula)), Short.Parse(Val(glfSqcontrato)), msgErrorAprend) Then
                supSMsgBox(msgErrorAprend, vbExclamation)
                Exit Sub
            End If
            ' Runs last so that the user is asked about the eSocial impact only after every
            ' validation has passed.
            If Not funVerificaAlteracao("G") Then
                Exit Sub
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            'INÍCIO DA GRAVAÇÃO
            supBeginTrans()
            ' Saving replaces the stored rows: all rows of the contract are deleted, then each
            ' grid row with a nonzero type is inserted.
            glbSQL = "DELETE FROM MovimentoMultiploVinculo"
            glbSQL = glbSQL & " WHERE CD_MATRICULA = " & Val(glfcdMatricula)
            glbSQL = glbSQL & " AND SQ_CONTRATO = " & Val(glfSqcontrato)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                supRollback()
                GoTo L1
            End If

            ' Grava a table MovimentoMultiploVinculo
            Me.glfGrid.Dados.MoveFirst()
            While Not Me.glfGrid.Dados.EOF
                If Me.glfGrid.Dados.Fields("TpInscricao").AsInteger <> 0 Then
                    glbSQL = "INSERT INTO MovimentoMultiploVinculo("
                    glbSQL = glbSQL & "CD_MATRICULA,"
                    glbSQL = glbSQL & "SQ_CONTRATO,"
                    glbSQL = glbSQL & "CD_VERBA,"
                    glbSQL = glbSQL & "DT_INICIO,"
                    glbSQL = glbSQL & "DT_TERMINO,"
                    glbSQL = glbSQL & "TP_INSCRICAO,"
                    glbSQL = glbSQL & "NR_INSCRICAO,"
                    glbSQL = glbSQL & "VL_REMUNERACAO,"
                    glbSQL = glbSQL & "VL_BASE_INSS,"
                    glbSQL = glbSQL & "cdCategoriaTrabalhador_eSocial)"
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & Val(glfcdMatricula) & ","

                    glbSQL = glbSQL & Val(glfSqcontrato) & ","
                    ' Converts the combo code into the stored verba according to the row's
                    ' category group.
                    glbSQL = glbSQL & ObterValorCdVerbaParaBanco(Me.glfGrid.Dados.Fields("Calculo").AsInteger, Me.glfGrid.Dados.Fields("idCatTrabalhador").AsInteger) & ","
                    ' The start is the first day of the start month. The end is the last day of
                    ' the end month, found by adding a month and subtracting a day, so a Termino
                    ' of 02/2024 is written as #02/29/2024#.
                    glbSQL = glbSQL & "#" & Format6("01/" & Me.glfGrid.Dados.Fields("Inicio").AsString, "mm/dd/yyyy", 0, 0) & "#,"
                    glbSQL = glbSQL & "#" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, Me.glfGrid.Dados.Fields("Termino").AsString)), "MM/DD/YYYY", 0, 0) & "#,"
                    glbSQL = glbSQL & Me.glfGrid.Dados.Fields("TpInscricao").AsInteger & ","
                    ' The inscription is stored as a plain number, so leading zeros are dropped
                    ' and the mask brings them back on load.
                    glbSQL = glbSQL & Val(Replace(Replace(Replace(Me.glfGrid.Dados.Fields("NrInscricao").AsString, ".", ""), "-", ""), "/", "")) & ","
                    ' Amounts are converted to dot-decimal text through the helper, as SQL
                    ' literals need.
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(Me.glfGrid.Dados.Fields("VlRemuneracao").AsCurrency)) & ","
                    glbSQL = glbSQL & supConverteNumeroFormatoAmericano(CDbl(Me.glfGrid.Dados.Fields("VlBaseINSS").AsCurrency)) & ","
                    glbSQL = glbSQL & Me.glfGrid.Dados.Fields("idCatTrabalhador").AsInteger & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                        supRollback()
                        GoTo L1
                    End If

                End If

                ' Log da Atualização
                supLogAtualizacao(sbbButtonBar.Menu, "INC MovimentoMultiploVinculo - CD_MATRICULA: " & Val(glfcdMatricula) & " SQ_CONTRATO = " & Val(glfSqcontrato))
                Me.glfGrid.Dados.MoveNext()
            End While
            ' Clears this month's financial records for all contracts of the person, then the
            ' calculation results for this contract, before committing.
            DeletarFichaFinanceira(glbCdPessoa, glbDtRef)
            FiltroResultadoDeleta(glfcdMatricula, glfSqcontrato, 0)

            ' Todas as atualizações feitas com sucesso
            supCommitTrans()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            'FIM DA GRAVAÇÃO
            Limpa()
        Else
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

        Exit Sub

' Same handling as in deletion: 1 resumes at the failing statement and 2 clears the form.
L1:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Select Case supVerificaErro(Err)
            Case 1 ' não aborta
                Resume
            Case 2 ' aborta
                supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Sub sbbButtonBar_Limpa()

        ' Limpa runs first. Its Else branch may re-enable the selection fields, and the enabled
        ' check below reads their state after that.
        Limpa()


        'se o botão limpar foi clicado antes da pesquisa
        If Me.txtCdMatricula.Enabled And Me.txtNmFuncionario.Enabled Then
            Me.txtCdMatricula.Clear()
            Me.mskSqContrato.Clear()
            glfcdMatricula = "0"
        End If

    End Sub

    ''' <summary>
    ''' Has two states. While the selection fields are editable, it only resets the contract and
    ''' person keys and focuses the name. Otherwise it re-enables selection, clears the grid and
    ''' disables save and delete.
    ''' </summary>
    Private Sub Limpa()

        Try
            If Me.txtCdMatricula.Enabled And Me.txtNmFuncionario.Enabled Then
                glfSqcontrato = "0"
                glfCdPessoa = "0"
                supVoltaCampo(Me.txtNmFuncionario)
            Else
                Me.txtNmFuncionario.Enabled = True
                Me.txtCdMatricula.Enabled = True
                supVoltaCampo(Me.txtCdMatricula)
                Me.trgMovimentoMultiploVinculo.Clear()
                Me.sbbButtonBar.Buttons("Grava").Enabled = False
                Me.sbbButtonBar.Buttons("Exclui").Enabled = False
                Me.glfGrid.Dados.DeleteAll()
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ' trgMovimentoMultiploVinculo - Click 
    Sub trgMovimentoMultiploVinculo_Click()

        Try
            ' While the name field is still editable, a click on the grid sends focus back to it,
            ' so no row can be edited before an employee is chosen.
            If Me.txtNmFuncionario.Enabled Then
                supVoltaCampo(Me.txtNmFuncionario)
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ' trgMovimentoMultiploVinculo - KeyPress 
    Sub trgMovimentoMultiploVinculo_keyPress(ByRef KeyAscii As Short)

        Try
            ' Column 2 accepts only the digits 0 to 9 (ASCII 48 to 57) and backspace (8). Setting
            ' KeyAscii to 0 discards any other key.
            If Me.trgMovimentoMultiploVinculo.ColumnIndex = 2 Then
                If KeyAscii = 8 Then
                    Exit Sub
                End If
                If KeyAscii < 48 Or KeyAscii > 57 Then
                    KeyAscii = 0
                End If
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ' SelecaoFuncionario - AposSelecaoCompleta 
    Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta

        Try
            ' Stores the selected contract key before loading, because InicializaCampos builds its
            ' query from these fields.
            glfcdMatricula = SelecaoFuncionario.Matricula
            glfSqcontrato = SelecaoFuncionario.Contrato
            glfCdPessoa = SelecaoFuncionario.Contrato
            Me.InicializaCampos()

            Me.trgMovimentoMultiploVinculo.Enabled = True
            supVoltaCampo(Me.trgMovimentoMultiploVinculo)
            ' Save and delete are enabled only while the calculation is not closed.
            If Not VerificaCalculoFechado(0, 9) Then
                Me.sbbButtonBar.Buttons("Grava").Enabled = True
                Me.sbbButtonBar.Buttons("Exclui").Enabled = True
            End If

        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Categories outside the contribuinte individual group keep the combo code. Inside the group,
    ''' 1039 becomes 1474 and any other code becomes 1475, so category 701 with 1042 is stored as
    ''' 1475.
    ''' </summary>
    Private Function ObterValorCdVerbaParaBanco(cdVerbaGrid As Integer, cdCatTrabalho As Integer) As Integer
        If ValidarCodigoCatTrabalhoContribuinteIndividual(cdCatTrabalho) Then
            If CD_VERBA_FOLHA_FERIAS = cdVerbaGrid Then
                Return CD_VERBA_FOLHA_FERIAS_CONTRIB_INDIVIDUAL
            Else
                Return CD_VERBA_13_CONTRIB_INDIVIDUAL
            End If
        Else
            Return cdVerbaGrid
        End If
    End Function

    ''' <summary>
    ''' Maps 1039 or 1474 to 1039, and 1042 or 1475 to 1042. Any other code reaches the end of the
    ''' function and returns the Integer default 0.
    ''' </summary>
    Private Function ObterCdVerbaParaGrid(cdVerbaBanco) As Integer
        If (cdVerbaBanco = CD_VERBA_FOLHA_FERIAS) Or (cdVerbaBanco = CD_VERBA_FOLHA_FERIAS_CONTRIB_INDIVIDUAL) Then
            Return CD_VERBA_FOLHA_FERIAS
        ElseIf (cdVerbaBanco = CD_VERBA_13) Or (cdVerbaBanco = CD_VERBA_13_CONTRIB_INDIVIDUAL) Then
            Return CD_VERBA_13
        End If
    End Function

    ''' <summary>
    ''' Returns False as soon as another grid row belongs to the opposite group and its range
    ''' contains the given start or end. For example, a row of category 101 from 01/2024 to 06/2024
    ''' blocks category 701 from 03/2024 to 08/2024, because 202403 lies inside.
    ''' </summary>
    Private Function ValidarCodigoCategoriaTrabalhoESocial(cdCatTrabalho As String, dtInicio As String,
                                                           dtFim As String, linha As Integer) As Boolean
        ValidarCodigoCategoriaTrabalhoESocial = True
        Dim dependeContribInd As Boolean
        Dim periodoValido As Boolean
        Dim dataValida As Boolean
        Dim containerVal As New clsContainer
        containerVal.LoadFromContainer(Me.glfGrid.Dados, "", False)

        containerVal.MoveFirst()

        While Not containerVal.EOF
            'Expressão será válida, caso ambos estejam avaliados pra true ou ambos sejam false
            dependeContribInd = Not (ValidarCodigoCatTrabalhoContribuinteIndividual(cdCatTrabalho) = _
                ValidarCodigoCatTrabalhoContribuinteIndividual(containerVal.Fields("idCatTrabalhador").AsInteger))
            ' The existing row's months are formatted as YYYYMM to match the dtInicio and dtFim
            ' that callers pass in the same format.
            periodoValido = ValidarDatas(Format6(containerVal.Fields("Inicio").AsString, "YYYYMM", 0, 0),
                                        Format6(containerVal.Fields("Termino").AsString, "YYYYMM", 0, 0),
                                        dtInicio,
                                        dtFim)
            ' The row being validated is skipped by its Index, so it never conflicts with itself.
            dataValida = Not (linha = containerVal.Index)

            If dependeContribInd And periodoValido And dataValida Then
                Return False
            End If
            containerVal.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' Compares YYYYMM strings, where equal-length text orders like the numbers. It is True when
    ''' the new start or the new end lies inside the existing inclusive range, for example a start
    ''' of 202403 within 202401 to 202406.
    ''' </summary>
    Private Function ValidarDatas(dtInicioExiste As String, dtFimExiste As String, dtInicio As String,
                                  dtFim As String) As Boolean
        Dim dtInicioValida As Boolean = ((dtInicio >= dtInicioExiste) And (dtInicio <= dtFimExiste))
        Dim dtTerminoValida As Boolean = ((dtFim >= dtInicioExiste) And (dtFim <= dtFimExiste))
        Return dtInicioValida Or dtTerminoValida
    End Function

    ''' <summary>
    ''' Both bounds are included, so 701 and 771 both count as contribuinte individual.
    ''' </summary>
    Private Function ValidarCodigoCatTrabalhoContribuinteIndividual(cdCatTrabalho As Integer) As Boolean
        Return ((cdCatTrabalho >= CD_CONTRIB_INDIVIDUAL_INICIO_INTERVALO) And
                (cdCatTrabalho <= CD_CONTRIB_INDIVIDUAL_FIM_INTERVALO))
    End Function

    ''' <summary>
    ''' Collects the stored movements of every contract that shares this contract's CdPessoa. The
    ''' current contract is left out because its rows are checked from the grid. GROUP BY collapses
    ''' duplicate combinations.
    ''' </summary>
    Private Function ObterMovimentosOutrosContratos(cdMatricula As Integer, sequenciaContrato As Short) _
        As List(Of MultiploVinculoOutroContrato)

        Dim outrosMovimentos As New List(Of MultiploVinculoOutroContrato)
        Dim rsCombo As DAORecordset

        Try
            funConsultaSQLEx(String.Format("SELECT MML.CD_MATRICULA, MML.SQ_CONTRATO, MML.DT_INICIO, MML.DT_TERMINO, MML.cdCategoriaTrabalhador_eSocial
                        FROM MovimentoMultiploVinculo AS MML INNER JOIN (
                        SELECT cdMatricula, SqContrato, CdPessoa FROM FUNCIONARIO AS FUNC WITH(NOLOCK)) AS FUNC 
                        ON ( MML.CD_MATRICULA = FUNC.cdMatricula AND MML.SQ_CONTRATO = FUNC.sqContrato)
                        INNER JOIN FUNCIONARIO AS FUNC02 ON (FUNC.CdPessoa = FUNC02.CdPessoa)
                        WHERE ( FUNC02.cdMatricula = {0} AND FUNC02.SqContrato = {1})
                        GROUP BY MML.CD_MATRICULA, MML.SQ_CONTRATO, MML.DT_INICIO, MML.DT_TERMINO, MML.cdCategoriaTrabalhador_eSocial", cdMatricula, sequenciaContrato),
                       512, glbDatabaseEmpresaODBC, rsCombo)

            While Not rsCombo.EOF
                ' Skips rows that belong to the contract being edited, matched on both matrícula
                ' and sequence.
                If (Integer.Parse(rsCombo("CD_MATRICULA").Value) = cdMatricula) And (Short.Parse(rsCombo("SQ_CONTRATO").Value) = sequenciaContrato) Then
                    rsCombo.MoveNext()
                    Continue While
                End If
                Dim outroMovimento As New MultiploVinculoOutroContrato(Integer.Parse(rsCombo("CD_MATRICULA").Value),
                                                                        Short.Parse(rsCombo("SQ_CONTRATO").Value),
                                                                        Integer.Parse(rsCombo("cdCategoriaTrabalhador_eSocial").Value),
                                                                        rsCombo("DT_INICIO").Value, rsCombo("DT_TERMINO").Value)
                outrosMovimentos.Add(outroMovimento)
                rsCombo.MoveNext()

            End While


        Catch
            ' A failure is reported, and the list built so far is still returned.
            supTrataErro(Err, Nothing)
        Finally
            ' The recordset is closed in Finally whether or not the loop completed.
            If Not IsNothing(rsCombo) Then
                rsCombo.Close()
            End If

        End Try
        Return outrosMovimentos
    End Function

    ''' <summary>
    ''' With no other movements it returns True at once. Otherwise the first movement that conflicts
    ''' with the grid sets the message and returns False, and mensagem is left untouched on success.
    ''' </summary>
    Private Function ValidarMovimentoCadastradoComBaseEmOutrosContratos(cdMatricula As Integer, sequenciaContrato As Short, ByRef mensagem As String) As Boolean
        Dim movimentosOutrosContratos As List(Of MultiploVinculoOutroContrato) = ObterMovimentosOutrosContratos(cdMatricula, sequenciaContrato)
        If Not movimentosOutrosContratos.Any() Then
            Return True
        Else
            For Each movimento In movimentosOutrosContratos
                If Not ValidarCategoriaTrabalhoContribuinteIndividual(movimento) Then
                    mensagem = CriarCriticaContribuinteIndividual(movimento)
                    Return False
                End If
            Next
        End If

        Return True

    End Function

    ''' <summary>
    ''' Returns False when any grid row is in the opposite category group and its range contains the
    ''' other movement's start or end. No row is excluded, since the movement is not a grid row.
    ''' </summary>
    Private Function ValidarCategoriaTrabalhoContribuinteIndividual(movimento As MultiploVinculoOutroContrato) As Boolean
        ValidarCategoriaTrabalhoContribuinteIndividual = True
        Dim dependeContribInd As Boolean
        Dim periodoValido As Boolean
        Dim containerVal As New clsContainer
        containerVal.LoadFromContainer(Me.glfGrid.Dados, "", False)

        containerVal.MoveFirst()

        While Not containerVal.EOF
            'Expressão será válida, caso ambos estejam avaliados pra true ou ambos sejam false
            dependeContribInd = Not (ValidarCodigoCatTrabalhoContribuinteIndividual(movimento.CodigoCategoriaTrabalho) =
                ValidarCodigoCatTrabalhoContribuinteIndividual(containerVal.Fields("idCatTrabalhador").AsInteger))

            ' The movement's dates were already formatted as YYYYMM by the structure's
            ' constructor, matching the grid months formatted here.
            periodoValido = ValidarDatas(Format6(containerVal.Fields("Inicio").AsString, "YYYYMM", 0, 0), Format6(containerVal.Fields("Termino").AsString, "YYYYMM", 0, 0),
                                         movimento.DataInicio, movimento.DataFim)
            If dependeContribInd And periodoValido Then
                Return False
            End If
            containerVal.MoveNext()
        End While
    End Function

    ''' <summary>
    ''' Picks the message by the group of the other contract's category and fills {0} and {1} with
    ''' that contract's matrícula and sequence.
    ''' </summary>
    Private Function CriarCriticaContribuinteIndividual(movimento As MultiploVinculoOutroContrato) As String

        Dim sb As New StringBuilder
        Dim cultura = CultureInfo.CreateSpecificCulture("br-BR")

        Dim formatoMensagem As String = If(ValidarCodigoCatTrabalhoContribuinteIndividual(movimento.CodigoCategoriaTrabalho),
                                           CONST_MENSGEM_ERRO_NAO_CONTIBUINTE_INIDIVUAL_POR_CONTRATO,
                                           CONST_MENSGEM_ERRO_CONTIBUINTE_INIDIVUAL_POR_CONTRATO)

        sb.AppendFormat(cultura, formatoMensagem, movimento.CodigoMatricula, movimento.SequenciaContrato)

        Return sb.ToString

    End Function

    Public Sub frmMovimentoMultiploVinculo_Unload(ByRef value As Short)
        ' Releases the employee selector when the form unloads.
        SelecaoFuncionario.Finalize()
    End Sub

    ''' <summary>
    ''' Returns True when no financial record exists for the person in that month. Otherwise it asks
    ''' the user, and only Yes gives True; both Grava and Exclui stop on False.
    ''' </summary>
    Public Function ChecharSeDeveSerExcluidaFichaFinanceira(cdPessoa As Double,
                                                            dataFolha As String) As Boolean
        If Not VerificarSeExisteFichaFinanceiraPorCdPessoa(cdPessoa, dataFolha) Then
            Return True
        End If

        Return supFMsgBox(CONST_MENSAGEM_AVISO_FICHAFINANCEIRA, 36, 0) = MsgBoxResult.Yes

    End Function

    ''' <summary>
    ''' Existence check that reads at most one row over all contracts of the person, for the
    ''' competence date formatted as mm/dd/yyyy and the listed calculation types. An error is
    ''' reported and returns False.
    ''' </summary>
    Public Function VerificarSeExisteFichaFinanceiraPorCdPessoa(cdPessoa As Double, dataFolha As String) As Boolean
        Dim rs As DAORecordset
        Try
            funConsultaSQLEx(String.Format("SELECT TOP(1) 1 from FichaFinanceira AS FF
                    INNER JOIN  FUNCIONARIO AS FUN ON (FF.cdMatricula = FUN.cdMatricula AND FF.sqContrato =  FUN.SqContrato)
                    WHERE FUN.CdPessoa = {0} AND FF.dtCompetencia = '{1}' AND tpCalculo in (1,3,6,9)",
                    cdPessoa, Format6(dataFolha, "mm/dd/yyyy", 0, 0)), 128, glbDatabaseEmpresaODBC, rs)
            Return Not rs.EOF
        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not IsNothing(rs) Then
                rs.Close()
            End If
        End Try
        Return False
    End Function

    ''' <summary>
    ''' For each contract of the person, deletes that month's calculations through
    ''' DeletarFichaFinanceiraFuncionario. A query failure is reported, and the contracts not yet
    ''' reached are left as they are.
    ''' </summary>
    Private Sub DeletarFichaFinanceira(cdPessoas As Double, dataFolha As String)
        Dim rsCombo As DAORecordset

        Try
            funConsultaSQLEx(String.Format("SELECT CDMATRICULA, SQCONTRATO FROM FUNCIONARIO WHERE CDPESSOA = {0}",
                cdPessoas), _
                               512, glbDatabaseEmpresaODBC, rsCombo)

            While Not rsCombo.EOF
                DeletarFichaFinanceiraFuncionario(cdPessoas, Double.Parse(rsCombo("CDMATRICULA").Value),
                                                  rsCombo("SQCONTRATO").Value.ToString(), dataFolha)
                rsCombo.MoveNext()

            End While


        Catch
            supTrataErro(Err, Nothing)
        Finally
            If Not IsNothing(rsCombo) Then
                rsCombo.Close()
            End If

        End Try

    End Sub

    Private Sub DeletarFichaFinanceiraFuncionario(cdPessoas As Double, cdMatricula As String, sqContrato As String, dataFolha As String)
        ' The four calls differ only in the TipoCalculo they remove for the contract and month.
        DeletaCalculoMatricula(cdPessoas, cdMatricula, sqContrato, dataFolha, TipoCalculo.FolhaMensal, 1, False, False, False, 0, True, 0)
        DeletaCalculoMatricula(cdPessoas, cdMatricula, sqContrato, dataFolha, TipoCalculo.Ferias, 1, False, False, False, 0, True, 0)
        DeletaCalculoMatricula(cdPessoas, cdMatricula, sqContrato, dataFolha, TipoCalculo.RescisaoComplementar, 1, False, False, False, 0, True, 0)
        DeletaCalculoMatricula(cdPessoas, cdMatricula, sqContrato, dataFolha, TipoCalculo.DecimoTerceiroSalario, 1, False, False, False, 0, True, 0)
    End Sub

    ''' <summary>
    ''' Hands the form to the base controller, which the controls declared below belong to.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Grid control wrapped by glfGrid in InicializaGrade. Its RowIndex and ColumnIndex drive the
    ''' cursor sync and the key filter.
    ''' </summary>
    Public WithEvents trgMovimentoMultiploVinculo As ISUGrid

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public WithEvents txtCdMatricula As ISUMask

    Public WithEvents txtNmFuncionario As ISUMask

    Public WithEvents mskSqContrato As ISUMask

End Class
