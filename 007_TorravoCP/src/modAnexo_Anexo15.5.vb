' Builds the option list of sixteen statement tables in the shared container
' glfclsDadosQuadrosAnx15, keeps its selection flags in step with a grid, and builds year-to-date
' SQL for one table. sugInicializaQuadrosAnx15 has to run before anything reads the container: it
' clears it, defines six fields and inserts one row per option with its two-level account codes.
' sugAtualizaListaQuadros then copies the grid's checked state onto the matching rows, keyed by
' idOpcao. fugMontaSQL_VPQ_IncorporacaoAtivoPorMes turns a month number into a date range and
' hands the SQL work to fugMontaSQL_VPQ_IncorporacaoAtivo.
Imports SULibrary

Partial Public Module modAnexo_Anexo15

#Region "ESPECÍFICAS DO ANEXO"

#Region "FUNÇÕES PARA CONSULTAS NECESSÁRIAS"


#End Region
#Region "Combo de Anexos"
    ''' <summary>
    ''' Rebuilds the option list from nothing, so each call leaves the same sixteen rows, all
    ''' unselected, with idOpcao running 1 through 16.
    ''' </summary>
    Public Sub sugInicializaQuadrosAnx15()
        Dim lClsContainer As clsContainer
        ' The local variable only points at the module-wide container, so every change below lands
        ' in the shared list.
        lClsContainer = glfclsDadosQuadrosAnx15

        ' Rows are removed and then the field definitions, so the AddField calls below define the
        ' layout afresh instead of adding to an earlier one.
        lClsContainer.DeleteAll()
        lClsContainer.DeleteFields()

        ' idSelecionado is the selection flag, starting at 0 in every row, and idOpcao is the key
        ' that sugAtualizaListaQuadros matches against the grid.
        lClsContainer.AddField("idSelecionado", enuContainerDataType.integer)
        lClsContainer.AddField("idOpcao", enuContainerDataType.integer)
        lClsContainer.AddField("dsDescricao", enuContainerDataType.character)
        lClsContainer.AddField("cdNivel1", enuContainerDataType.character)
        lClsContainer.AddField("cdNivel2", enuContainerDataType.character)
        lClsContainer.AddField("dsQuadro", enuContainerDataType.character)

        ' Insert makes a new current row, and the FieldByName assignments that follow fill that
        ' row; every option below repeats this block.
        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 1
        lClsContainer.FieldByName("dsQuadro").AsString = "Impostos, Taxas e Contribuições de Melhoria"
        ' dsDescricao is read from dsQuadro, so dsQuadro must be set first; for this row it yields
        ' "Anexo I - Impostos, Taxas e Contribuições de Melhoria".
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo I - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        ' cdNivel1 is "4" for options 1 to 7 and "3" for options 8 to 16, and cdNivel2 gives the
        ' second level inside that group.
        lClsContainer.FieldByName("cdNivel1").AsString = "4"
        lClsContainer.FieldByName("cdNivel2").AsString = "1"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 2
        lClsContainer.FieldByName("dsQuadro").AsString = "Contribuições"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo II - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "4"
        lClsContainer.FieldByName("cdNivel2").AsString = "2"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 3
        lClsContainer.FieldByName("dsQuadro").AsString = "Exploração e Venda de Bens, Serviços e Direitos"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo III - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "4"
        lClsContainer.FieldByName("cdNivel2").AsString = "3"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 4
        lClsContainer.FieldByName("dsQuadro").AsString = "Variações Patrimoniais Aumentativas Financeiras"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo IV - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "4"
        lClsContainer.FieldByName("cdNivel2").AsString = "4"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 5
        lClsContainer.FieldByName("dsQuadro").AsString = "Transferências e Delegações Recebidas"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo V - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "4"
        lClsContainer.FieldByName("cdNivel2").AsString = "5"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 6
        lClsContainer.FieldByName("dsQuadro").AsString = "Valorização e Ganhos com Ativos e Desincorporação de Passivos"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo VI - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "4"
        lClsContainer.FieldByName("cdNivel2").AsString = "6"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 7
        lClsContainer.FieldByName("dsQuadro").AsString = "Outras Variações Patrimoniais Aumentativas"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo VII - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "4"
        ' Option 7 takes cdNivel2 "9", so group "4" has no rows with codes 7 or 8.
        lClsContainer.FieldByName("cdNivel2").AsString = "9"


        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 8
        lClsContainer.FieldByName("dsQuadro").AsString = "Pessoal e Encargos"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo VIII - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        ' From here cdNivel1 is "3", and cdNivel2 runs without gaps from 1 at option 8 to 9 at
        ' option 16.
        lClsContainer.FieldByName("cdNivel1").AsString = "3"
        lClsContainer.FieldByName("cdNivel2").AsString = "1"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 9
        lClsContainer.FieldByName("dsQuadro").AsString = "Benefícios Previdenciários e Assistenciais"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo IX - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "3"
        lClsContainer.FieldByName("cdNivel2").AsString = "2"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 10
        lClsContainer.FieldByName("dsQuadro").AsString = "Uso de Bens, Serviços e Consumo de Capital Fixo"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo X - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "3"
        lClsContainer.FieldByName("cdNivel2").AsString = "3"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 11
        lClsContainer.FieldByName("dsQuadro").AsString = "Variações Patrimoniais Diminutivas Financeiras"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format(" Anexo XI - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "3"
        lClsContainer.FieldByName("cdNivel2").AsString = "4"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 12
        lClsContainer.FieldByName("dsQuadro").AsString = "Transferências e Delegações Concedidas"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo XII - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "3"
        lClsContainer.FieldByName("cdNivel2").AsString = "5"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 13
        lClsContainer.FieldByName("dsQuadro").AsString = "Desvalorização e Perda de Ativos e Incorporação de Passivos"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo XIII - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "3"
        lClsContainer.FieldByName("cdNivel2").AsString = "6"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 14
        lClsContainer.FieldByName("dsQuadro").AsString = "Tributárias"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo XIV - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "3"
        lClsContainer.FieldByName("cdNivel2").AsString = "7"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 15
        lClsContainer.FieldByName("dsQuadro").AsString = "Custo das Mercadorias e Produtos Vendidos e dos Serviços Prestados"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo XV - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "3"
        lClsContainer.FieldByName("cdNivel2").AsString = "8"

        lClsContainer.Insert()
        lClsContainer.FieldByName("idSelecionado").AsInteger = 0
        lClsContainer.FieldByName("idOpcao").AsInteger = 16
        lClsContainer.FieldByName("dsQuadro").AsString = "Outras Variações Patrimoniais Diminutivas"
        lClsContainer.FieldByName("dsDescricao").AsString = String.Format("Anexo XVI - {0}", lClsContainer.FieldByName("dsQuadro").AsString)
        lClsContainer.FieldByName("cdNivel1").AsString = "3"
        lClsContainer.FieldByName("cdNivel2").AsString = "9"

        ' Only the local reference is dropped; the rows remain in glfclsDadosQuadrosAnx15.
        lClsContainer = Nothing
    End Sub
    ''' <summary>
    ''' Walks every row of the option list and, for each one whose idOpcao appears in parGridDados,
    ''' sets idSelecionado to -1 when the grid's idSelecionado reads as the text "True" and to 0
    ''' otherwise. A row with no match in the grid keeps its earlier flag, so a partial grid leaves
    ''' the other selections alone. The list must already be built by sugInicializaQuadrosAnx15.
    ''' </summary>
    Public Sub sugAtualizaListaQuadros(parGridDados As SULibrary.clsContainer)
        ' Starting from the first row makes the pass cover the whole list, whatever row an earlier
        ' caller left current.
        glfclsDadosQuadrosAnx15.MoveFirst()
        Do While Not glfclsDadosQuadrosAnx15.EOF
            ' The read on the next line takes parGridDados' current row, so it relies on Locate
            ' leaving the grid on the row it matched.
            If parGridDados.Locate("idOpcao", glfclsDadosQuadrosAnx15.FieldByName("idOpcao").AsInteger) Then
                ' -1 is the integer value of True in Visual Basic; for example, a grid row with
                ' idOpcao 3 holding "True" sets the flag of option 3 to -1, and one holding
                ' "False" sets it to 0.
                glfclsDadosQuadrosAnx15.FieldByName("idSelecionado").AsInteger = If(parGridDados.FieldByName("idSelecionado").AsString = "True", -1, 0)
            End If

            ' Without this step EOF is never reached and the loop would not end.
            glfclsDadosQuadrosAnx15.MoveNext()
        Loop
    End Sub

#Region "VPQ - INCORPORAÇÃO DE ATIVOS"

    ''' <summary>
    ''' Builds the SQL for a whole-month period that starts on 1 January of glbExercicio and ends on
    ''' the last day of month pardtMesFinal. Every other argument goes to
    ''' fugMontaSQL_VPQ_IncorporacaoAtivo unchanged, so that function decides the shape of the SQL.
    ''' </summary>
    Public Function fugMontaSQL_VPQ_IncorporacaoAtivoPorMes(parConsolidado As Boolean, parinGrupoUG As String,
                                                   parInUGAnoAnt As String, pardtMesFinal As Short,
                                                   parMilhares As Boolean, Optional parListaAnoAnterior As String = "1",
                                                   Optional parCarregaAnoAnterior As Boolean = False, Optional parCarregaAnalitico As Boolean = False) As String

        ' Month codes 13 and 14 both become 12, since 13 - 1 and 14 - 2 each give 12; with either
        ' code the period runs to the end of December. Values 1 to 12 pass through unchanged.
        If pardtMesFinal = 13 Then
            pardtMesFinal = pardtMesFinal - 1
        ElseIf pardtMesFinal = 14 Then
            pardtMesFinal = pardtMesFinal - 2
        End If

        ' The start date is always the first day of the year in glbExercicio, whatever month is
        ' chosen.
        Dim ldtDataDe As Date = VBLibrary.VB6Methods.CDate6("01/01/" & glbExercicio)
        ' The first day of the month is built in day/month/year order and then moved to that
        ' month's last day; for example, month 2 builds "01/2/" plus the year and ends on the last
        ' day of that February.
        Dim ldtDataAte As Date = fugRetornaUltimoDiaMes(CDate("01/" & CInt(pardtMesFinal) & "/" & glbExercicio))

        ' Only the two dates come from this function; the month number itself is not passed on.
        Return fugMontaSQL_VPQ_IncorporacaoAtivo(parConsolidado, parinGrupoUG, parInUGAnoAnt, ldtDataDe, ldtDataAte, parMilhares, parListaAnoAnterior,
                                                 parCarregaAnoAnterior, parCarregaAnalitico)

    End Function


#End Region
#End Region

#End Region


End Module
