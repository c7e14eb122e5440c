' Prints report break totals and looks up a salary history motive for this controller. Fields
' shared between the break methods keep the running state: the previous cargo and its running
' quantity, a page-skip flag, a stack of levels in locTabNiveis with its top index, and per-level
' verba sums in ArrayValorVerbas. Both break methods read the current row of snpControleQuebra, so
' it must already be positioned on the record being processed. When a level closes, its sums are
' added into the row of its parent before it is printed and reset, so totals roll up toward level
' 0.
Imports GP.Dominio
Imports VBLibrary
Imports SULibrary
Imports System.Windows.Forms
Imports SUControls
Imports GP.DAO


Partial Public Class clrMovimentoFixo
    Inherits SUControlador

    Dim locCdCargoAnterior As Short
    ''' <summary>
    ''' Running quantity for the current cargo; it is printed and reset to zero when the cargo
    ''' changes.
    ''' </summary>
    Dim locVlrTotalCargo As Double
    ''' <summary>
    ''' Short flags assigned True hold -1.
    ''' </summary>
    Dim locSaltarDePagina As Short
    Dim locQuebrouCargo As Short
    Dim snpControleQuebra As VBLibrary.DAORecordset
    ''' <summary>
    ''' locTabNiveis is used as a stack, and locIndNivel is the index of its top entry.
    ''' </summary>
    Dim locTabNiveis() As GlbTotais
    Dim locIndNivel As Short
    Dim locImprimeCabecalho As Short
    Dim locPrimeiraVez As Short
    Dim LocMovimento(,) As Object
    Dim ArrayAnterior(,) As Object
    Dim locVerbas(,) As Object
    Dim LocDtInicioValidade() As String
    Dim locDtFimValidade() As String
    Dim locInSuspenso() As String
    Dim LoccdMatricula As Integer
    Dim locRetorno As Short
    Dim LocTamanhoMascara As Short
    Dim locNivelCabecalho As Short
    Dim locContador As Short
    Dim locMotivo As Short
    Dim locSalarioFaixa As Double
    Dim LocCdCargo As Short
    Dim ArrayDescricaoVerbas() As modFixedString.VB6FixedString_26
    ''' <summary>
    ''' The first index is the level index and the second is the verba, starting at 1. A level's
    ''' sums are added into row index-1.
    ''' </summary>
    Dim ArrayValorVerbas(,) As Double
    Dim locCancelaProcesso As Short
    Dim locUtilizaAtoLegal As Short
    Dim LocInCalculoFechado As Boolean
    Dim LocAlterouGrid As Short
    Dim snpDataControl As VBLibrary.DAORecordset
    Dim LocMantemFormAberto As Boolean
    Dim locClickAto As Short
    Dim LocMovimentoDuplicado As Boolean

    Private esocialHabilitado As Boolean
    Private glfObservacoes As clsContainer
    Private locinUsoCargosSalarios As Boolean

    Dim snpLog As DAORecordset
    Dim snpLog2 As DAORecordset


    Dim locIncluidos() As typListaItem
    Const cnstAniversario = "A"
    Const cnstAniversarioProp1Ano = "B"
    Const cnstEmprestimo = "E"
    Const cnstFaixaSalarial = "F"
    Const cnstInformado = "I"
    Const cnstNormal = "N"
    Const cnstSuspenso = "S"
    Const cnstAniversarioAdm = "V"
    Private glfHistorico As clsHistorico

    Const COL_CDVERBA As Short = 4

    Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
        ' A cargo change resets the total even when nothing is printed, so the first change away
        ' from the initial 0 only records the cargo.
        If locCdCargoAnterior <> CargoLido Then
            If locVlrTotalCargo > 0 Then
                locQuebrouCargo = True
                modSUPRINT.supImprimeLinha("", "")
                modSUPRINT.supImprimeLinha("                   Total do Cargo ", "<CR>")
                ' The quantity is right-aligned into four characters after 61 spaces; with a
                ' previous cargo of 10, a new cargo of 12 and a total of 5, this line prints the
                ' 5.
                modSUPRINT.supImprimeLinha(VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0), "")
            End If
            ' Skips the page when the row's nrNivel is at or above the configured skip level, or
            ' when skipping on every cargo is set, but not right after a page was already skipped.
            If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina) And Not modSUPRINT.glbSaltouPagina Then
                locSaltarDePagina = True
            End If
            locCdCargoAnterior = CargoLido
            locVlrTotalCargo = 0
        End If
    End Sub

    Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
        Dim locNivel As Short
        Dim locVerba As Short

        ' A deeper level pushes a new entry without printing anything.
        If locTabNiveis(locIndNivel).Nivel < NivelLido Then
            locIndNivel = locIndNivel + 1
            Inicializar_Array_De_Niveis(locIndNivel, 0)
            Exit Sub
        End If

        If locTabNiveis(locIndNivel).Nivel = NivelLido Then
            ' At the same level, a different cdLotacao marks a sibling: the current sums go into
            ' the parent and are printed before the entry is reset.
            If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
                For locVerba = 1 To VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
                    ArrayValorVerbas(locIndNivel - 1, locVerba) = ArrayValorVerbas(locIndNivel - 1, locVerba) + ArrayValorVerbas(locIndNivel, locVerba)
                Next
                Imprimir_Totais_Por_Nivel(locIndNivel)
                Inicializar_Array_De_Niveis(locIndNivel, 0)
                Exit Sub
            End If
        Else
            ' Unwinds from the top index down to NivelLido. With index 3 and NivelLido 1, entries
            ' 3 and 2 are initialised with -1 and entry 1 with 0, and each one is rolled up and
            ' printed.
            For locNivel = locIndNivel To NivelLido Step -1
                ' Index 0 has no parent, so its sums are printed but not added anywhere.
                If locNivel > 0 Then
                    For locVerba = 1 To VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
                        ArrayValorVerbas(locNivel - 1, locVerba) = ArrayValorVerbas(locNivel - 1, locVerba) + ArrayValorVerbas(locNivel, locVerba)
                    Next
                End If
                Imprimir_Totais_Por_Nivel(locNivel)
                If locNivel > NivelLido Then
                    Inicializar_Array_De_Niveis(locNivel, -1)
                Else
                    Inicializar_Array_De_Niveis(locNivel, 0)
                End If
            Next
            ' After the loop, locNivel is NivelLido-1, so the top index lands back on NivelLido.
            locIndNivel = If(locNivel >= 0, locNivel + 1, 0)
        End If
    End Sub

    ''' <summary>
    ''' Returns CdMotivo from the HistoricoSalarial row with the latest dtGravacao for the matricula
    ''' and contract, or 0 when there is none.
    ''' </summary>
    Public Function BuscaMotivoHistoricoSalarialAdmissao(ByVal pcdMatricula As Object, ByVal pSqContrato As Object) As Short
        modSULIB.glbSQL = "Select * from HistoricoSalarial"
        ' Val converts the argument to a number before it is concatenated into the SQL.
        modSULIB.glbSQL &= " where cdMatricula =" & Val(pcdMatricula)
        modSULIB.glbSQL &= " and sqContrato =" & Val(pSqContrato)
        modSULIB.glbSQL &= " order by dtGravacao desc"
        If modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, modSUSQL.glbPlataforma) = True Then
            BuscaMotivoHistoricoSalarialAdmissao = 0
            If Not modSUSQL.glbSnapShot.EOF Then
                BuscaMotivoHistoricoSalarialAdmissao = CShort(modSUSQL.glbSnapShot("CdMotivo").Value)
            End If
            ' glbSnapShot is a shared module-level recordset, so it is closed once the value has
            ' been read.
            modSUSQL.glbSnapShot.Close()
        End If
    End Function

End Class
