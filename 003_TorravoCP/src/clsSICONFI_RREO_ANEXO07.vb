' Builds a table of payables balances split between ordinary budget bodies and intra-budget
' bodies, and returns it to callers as an ADODB recordset. funMontaContainerIA first defines the
' two intermediate containers through subMontaContainer_RREO_Anexo07, then hands them to
' GerarRelatorio, and afterwards reads them back by key. GerarRelatorio stores its arguments in
' class fields and loads the report configuration row. It then runs one or two passes of
' Imprime2015 or Imprime2008. A fixed index table maps each container key to an output line
' number, and matching rows are copied column by column into the output container.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports System.Data.OleDb
Imports ADODB
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.Utils.clsX
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Utils.Extensoes

<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RREO_ANEXO07")>
<VBLibrary.VB6Annotation(GlobalClass:=True)>
<VBLibrary.VB6Object("CPRel.clsSICONFI_RREO_ANEXO07")>
Partial Public Class clsSICONFI_RREO_ANEXO07

   ''' <summary>
   ''' Fields below are shared state between GerarRelatorio, which fills them from its arguments and
   ''' the configuration query, and the printing routines it calls at the end.
   ''' </summary>
   Dim objIAGlobals As New clsIAGlobals
   Dim glfDtMesFinal As Short
   Dim glfDtMesInicial As Short
   Dim glfCdRelatorio As Short
   ''' <summary>
   ''' Resized to indices 0 to 9 on every GerarRelatorio call, so totals never carry over between
   ''' runs.
   ''' </summary>
   Dim glfTotalGeral() As Decimal
   Dim glfChkMilharesValue As Short
   Dim glfMilhares As Short
   Dim glfMascaraXLS As Short
   Dim glfTipoRelatorio As Short
   Dim glfNrSaltoLinhas As Short
   Dim glfInd As Short
   Dim glfLoopRelatorio As Short
   Dim glfCdUG As Short
   Dim glfFonteXLS As Short
   Dim glfNrColunaFinal As Short
   Dim glfContador As Short
   Dim glfCdOrgaoExecutivo() As Short
   Dim glfUGPrefeitura As Short
   Dim glfCdOrgaoCamara As Short
   Dim glfCdUGCamaraLegislativo As Short
   Dim glfEmpenhoUG As Short
   Dim glfCdEntidade As Short
   Dim glfQuadroXLS As Short

   Dim glfDsComentario1 As String = ""
   Dim glfDsComentario2 As String = ""
   Dim glfDsComentario3 As String = ""
   Dim glfIdImprimeRodape As String = ""

   ''' <summary>
   ''' Holds parNrSerie at a fixed length of 11.
   ''' </summary>
   Dim glfNrSerie As New VB6FixedString(11)
   Dim glfDsUG As String = ""
   Dim glfDsOrgaoUnidade As String = ""
   ''' <summary>
   ''' Fixed length of 19, which is exactly the length of both masks GerarRelatorio assigns:
   ''' "###,###,###,###,##0" and "####,###,###,##0.00" each count 19 characters.
   ''' </summary>
   Dim glfMascara As New VB6FixedString(19)

   Dim glfVlPagoNProcessado As Decimal
   Dim glfVlLiquidadoAnt As Decimal

   Dim glfLinhaXLS As Integer
   Dim glfGeracaoRelatorio As Boolean
   Dim glfTemRegistros As Boolean
   Dim glfVlExercAntExecutivo() As Decimal
   Dim glfVlExercRefExecutivo() As Decimal
   Dim glfVlCancelProcExecutivo() As Decimal
   Dim glfVlInscrAntExecutivo() As Decimal
   Dim glfVlInscrExecutivo() As Decimal
   Dim glfVlCancelExecutivo() As Decimal
   Dim glfVlProcPagExecutivo() As Decimal
   Dim glfVlLiquidadoExecutivo() As Decimal
   Dim glfVlProcPagExecutivoNProc() As Decimal
   Dim glfTotalExecutivo() As Decimal
   Dim glfVlExercAntLegislativo() As Decimal
   Dim glfVlExercRefLegislativo() As Decimal
   Dim glfVlLiquidadoLegislativo() As Decimal
   Dim glfCdUGExecutivo() As Short
   Dim glfDsOrgaoExecutivo() As String
   Dim glfVlProcPagLegislativo() As Decimal
   Dim glfVlProcPagLegislativoNProc() As Decimal
   Dim glfVlInscrAntLegislativo() As Decimal
   Dim glfVlInscrLegislativo() As Decimal
   Dim glfVlCancelProcLegislativo() As Decimal
   Dim glfVlCancelLegislativo() As Decimal
   Dim glfTotalLegislativo() As Decimal
   Dim glfValorIndireta() As Decimal
   Dim glfTotalIndireta() As Decimal
   ''' <summary>
   ''' Reused by GerarRelatorio for the existence query and closed right after it is read.
   ''' </summary>
   Dim snfRelatorio As DAORecordset
   Dim snfOrgao As DAORecordset
   ''' <summary>
   ''' After GerarRelatorio runs, this field and glfOrgaoIntra point at whatever containers were
   ''' passed, replacing these initial instances; with the arguments omitted they become Nothing.
   ''' </summary>
   Dim glfOrgaoOrcamentario As New SULibrary.clsContainer
   Dim glfOrgaoIntra As New SULibrary.clsContainer
   ''' <summary>
   ''' Owned by funMontaContainerIA: it defines their columns, passes them into GerarRelatorio and
   ''' reads them back afterwards, so both names refer to the same objects during the printing
   ''' passes.
   ''' </summary>
   Private clsAnexo07RREO_OrgaoOrcamentario As New SULibrary.clsContainer
   Private clsAnexo07RREO_OrgaoIntra As New SULibrary.clsContainer

   ''' <summary>
   ''' Replaced with a fresh container on every funMontaContainerIA call, so output from an earlier
   ''' call never leaks into a later one.
   ''' </summary>
   Private clsContainerIA As SULibrary.clsContainer

   ''' <summary>
   ''' Result columns split into processed (RAPP) and non-processed (RANP) amounts, plus one overall
   ''' balance; Linha carries the output line number taken from the index table.
   ''' </summary>
   Public Function funMontaContainerIA(ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short) As ADODB.Recordset

      Dim clsIndicesAnexo07 As New SULibrary.clsContainer

      clsContainerIA = New SULibrary.clsContainer
      clsContainerIA.AddField("Linha", SULibrary.enuContainerDataType.cdtInteger)
      clsContainerIA.AddField("vlRAPPInscExercAnteriores", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRAPPInscnoFinalExercAnterior", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRAPPagos", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRAPPCancelados", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRAPPSaldo", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRANPInscExercAnteriores", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRANPInscnoFinalExercAnterior", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRANPLiquidados", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRANPPagos", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRANPCancelados", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRANPSaldo", SULibrary.enuContainerDataType.cdtCurrency)
      clsContainerIA.AddField("vlRANPSaldoTotal", SULibrary.enuContainerDataType.cdtCurrency)

      ' Must run before GerarRelatorio, because it empties both intermediate containers and
      ' declares the columns that funMontaContainerIA reads back by name below.
      subMontaContainer_RREO_Anexo07()

      ' Inserted before any data row and given no values, so the recordset always has a first row
      ' with Linha 1, even when no index key matches anything.
      clsContainerIA.Insert()
      clsContainerIA.FieldByName("Linha").AsString = "1"

      ' Trace of these arguments: report 523, UG 9999 (skips the UG filter in GerarRelatorio),
      ' final column 13, empty captions, thousands flag 0 (divisor 1 with two-decimal mask), and
      ' generation False. With generation False, the year test in the loop is always false, so
      ' only Imprime2015 is called from here. Val turns the month Shorts into Doubles, which
      ' Option Strict Off narrows back to Short.
      GerarRelatorio(523,
                     9999,
                     Val(pardtMesInicial),
                     Val(pardtMesFinal),
                     13, "",
                     "", "", 0, False,
                     clsAnexo07RREO_OrgaoOrcamentario,
                     clsAnexo07RREO_OrgaoIntra)

      ' Five index rows in insertion order; the first loop below walks all of them, so output rows
      ' follow this order rather than container order.
      clsIndicesAnexo07 = funCarregarIndicesAnexo07_RREO_2018()

      clsAnexo07RREO_OrgaoOrcamentario.MoveFirst()

      'Órgão Orçamentário
      clsIndicesAnexo07.MoveFirst()
      While Not clsIndicesAnexo07.EOF

         If clsAnexo07RREO_OrgaoOrcamentario.LocateWhere("chave=" & clsIndicesAnexo07.FieldByName("nrLinhaContainer").AsString, True) = True Then

            clsContainerIA.Insert()
            ' The integer line number is assigned through AsString, relying on the implicit
            ' conversion allowed by Option Strict Off.
            clsContainerIA.FieldByName("Linha").AsString = clsIndicesAnexo07.FieldByName("nrLinhaSIGAP").AsInteger

            ' Each output column takes the container column of the same meaning; the RAPP and RANP
            ' names on the left map one to one onto the longer names on the right.
            clsContainerIA.FieldByName("vlRAPPInscExercAnteriores").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarInscritosEmExerciciosAnteriores").AsCurrency
            clsContainerIA.FieldByName("vlRAPPInscnoFinalExercAnterior").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarInscritosAnoAnterior").AsCurrency
            clsContainerIA.FieldByName("vlRAPPagos").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarPagos").AsCurrency
            clsContainerIA.FieldByName("vlRAPPCancelados").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarCancelados").AsCurrency
            clsContainerIA.FieldByName("vlRAPPSaldo").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarSaldo").AsCurrency
            clsContainerIA.FieldByName("vlRANPInscExercAnteriores").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarNaoProcessadosInscritosEmExerciciosAnteriores").AsCurrency
            clsContainerIA.FieldByName("vlRANPInscnoFinalExercAnterior").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarNaoProcessadosInscritosAnoAnterior").AsCurrency
            clsContainerIA.FieldByName("vlRANPLiquidados").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarNaoProcessadosLiquidados").AsCurrency
            clsContainerIA.FieldByName("vlRANPPagos").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarNaoProcessadosPagos").AsCurrency
            clsContainerIA.FieldByName("vlRANPCancelados").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarNaoProcessadosCancelados").AsCurrency
            clsContainerIA.FieldByName("vlRANPSaldo").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlRestosAPagarNaoProcessadosSaldo").AsCurrency
            clsContainerIA.FieldByName("vlRANPSaldoTotal").AsCurrency = clsAnexo07RREO_OrgaoOrcamentario.FieldByName("vlSaldoTotal").AsCurrency

         End If

         clsIndicesAnexo07.MoveNext()
      End While

      clsAnexo07RREO_OrgaoIntra.MoveFirst()

      'Órgão Intra-Orçamentário
      clsIndicesAnexo07.MoveFirst()
      While Not clsIndicesAnexo07.EOF

         If clsIndicesAnexo07.FieldByName("nrLinhaContainer").AsInteger >= 25 Then

            If clsAnexo07RREO_OrgaoIntra.LocateWhere("chave=" & clsIndicesAnexo07.FieldByName("nrLinhaContainer").AsString, True) = True Then

               clsContainerIA.Insert()
               clsContainerIA.FieldByName("Linha").AsString = clsIndicesAnexo07.FieldByName("nrLinhaSIGAP").AsInteger

               clsContainerIA.FieldByName("vlRAPPInscExercAnteriores").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarInscritosEmExerciciosAnteriores").AsCurrency
               clsContainerIA.FieldByName("vlRAPPInscnoFinalExercAnterior").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarInscritosAnoAnterior").AsCurrency
               clsContainerIA.FieldByName("vlRAPPagos").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarPagos").AsCurrency
               clsContainerIA.FieldByName("vlRAPPCancelados").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarCancelados").AsCurrency
               clsContainerIA.FieldByName("vlRAPPSaldo").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarSaldo").AsCurrency
               clsContainerIA.FieldByName("vlRANPInscExercAnteriores").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarNaoProcessadosInscritosEmExerciciosAnteriores").AsCurrency
               clsContainerIA.FieldByName("vlRANPInscnoFinalExercAnterior").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarNaoProcessadosInscritosAnoAnterior").AsCurrency
               clsContainerIA.FieldByName("vlRANPLiquidados").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarNaoProcessadosLiquidados").AsCurrency
               clsContainerIA.FieldByName("vlRANPPagos").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarNaoProcessadosPagos").AsCurrency
               clsContainerIA.FieldByName("vlRANPCancelados").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarNaoProcessadosCancelados").AsCurrency
               clsContainerIA.FieldByName("vlRANPSaldo").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlRestosAPagarNaoProcessadosSaldo").AsCurrency
               clsContainerIA.FieldByName("vlRANPSaldoTotal").AsCurrency = clsAnexo07RREO_OrgaoIntra.FieldByName("vlSaldoTotal").AsCurrency

            End If

         End If

         clsIndicesAnexo07.MoveNext()
      End While

      ' The converted recordset is the only value handed back; clsContainerIA stays on the
      ' instance until the next call replaces it.
      funMontaContainerIA = New clsContainerToADORecordSet().Convert(clsContainerIA, False)

   End Function

   ''' <summary>
   ''' DeleteAll runs before the columns are declared, so each call starts both containers with no
   ''' rows; both receive the identical column list, which lets funMontaContainerIA copy from either
   ''' with the same field names.
   ''' </summary>
   Private Sub subMontaContainer_RREO_Anexo07()

      clsAnexo07RREO_OrgaoOrcamentario.DeleteAll()

      ' Lookup key, stored as text; funMontaContainerIA finds rows with LocateWhere on this field
      ' using the index table's container line number.
      clsAnexo07RREO_OrgaoOrcamentario.AddField("chave", SULibrary.enuContainerDataType.cdtString)

      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarInscritosEmExerciciosAnteriores", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarInscritosAnoAnterior", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarPagos", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarCancelados", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarSaldo", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarNaoProcessadosInscritosEmExerciciosAnteriores", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarNaoProcessadosInscritosAnoAnterior", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarNaoProcessadosLiquidados", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarNaoProcessadosPagos", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarNaoProcessadosCancelados", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlRestosAPagarNaoProcessadosSaldo", SULibrary.enuContainerDataType.cdtCurrency)

      clsAnexo07RREO_OrgaoOrcamentario.AddField("vlSaldoTotal", SULibrary.enuContainerDataType.cdtCurrency)

      ' Same layout as the budget container so the intra-budget copy loop can read identical
      ' column names.
      clsAnexo07RREO_OrgaoIntra.DeleteAll()
      clsAnexo07RREO_OrgaoIntra.AddField("chave", SULibrary.enuContainerDataType.cdtString)

      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarInscritosEmExerciciosAnteriores", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarInscritosAnoAnterior", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarPagos", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarCancelados", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarSaldo", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarNaoProcessadosInscritosEmExerciciosAnteriores", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarNaoProcessadosInscritosAnoAnterior", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarNaoProcessadosLiquidados", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarNaoProcessadosPagos", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarNaoProcessadosCancelados", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlRestosAPagarNaoProcessadosSaldo", SULibrary.enuContainerDataType.cdtCurrency)
      clsAnexo07RREO_OrgaoIntra.AddField("vlSaldoTotal", SULibrary.enuContainerDataType.cdtCurrency)

   End Sub

   ''' <summary>
   ''' Maps each report line to a container key and an output line number. For example "Poder
   ''' Executivo" is looked up as chave 10 and written as Linha 5, and "Total (III)=(I+II)" as chave
   ''' 30 written as Linha 12.
   ''' </summary>
   Private Function funCarregarIndicesAnexo07_RREO_2018() As SULibrary.clsContainer

      Dim clsIndices As New SULibrary.clsContainer

      clsIndices.AddField("dsLinha", SULibrary.enuContainerDataType.cdtInteger)
      clsIndices.AddField("nrLinhaContainer", SULibrary.enuContainerDataType.cdtInteger)
      clsIndices.AddField("nrLinhaSIGAP", SULibrary.enuContainerDataType.cdtInteger)


      subclsLinha(clsIndices, "Restos a Pagar (Exceto Intra-Orçamentários)(I)", 5, 4)
      subclsLinha(clsIndices, "Poder Executivo", 10, 5)
      subclsLinha(clsIndices, "Poder Legislativo", 20, 6)
      subclsLinha(clsIndices, "Restos a Pagar (Intra-orçamentários)(II)", 25, 11)
      subclsLinha(clsIndices, "Total (III)=(I+II)", 30, 12)

      funCarregarIndicesAnexo07_RREO_2018 = clsIndices

   End Function

   ''' <summary>
   ''' Appends one index row; the SIGAP line arrives as String and is converted back to an integer
   ''' on assignment under Option Strict Off.
   ''' </summary>
   Private Sub subclsLinha(ByVal parclsLinha As SULibrary.clsContainer, ByVal pardsLinha As String, ByVal parnrLinhaContainer As Int16, ByVal parnrLinhaSIGAP As String)

      parclsLinha.Insert()
      parclsLinha.FieldByName("dsLinha").AsString = pardsLinha
      parclsLinha.FieldByName("nrLinhaContainer").AsInteger = parnrLinhaContainer
      parclsLinha.FieldByName("nrLinhaSIGAP").AsInteger = parnrLinhaSIGAP

   End Sub

   ''' <summary>
   ''' Each of these sixteen decimals is exposed unchanged through a matching read-only ObterValor
   ''' property below, for the executive and legislative branches separately.
   ''' </summary>
   Dim glfRestosNProcPoderExecInscricao As Decimal
   Dim glfRestosNProcPoderExecCancAteBim As Decimal
   Dim glfRestosNProcPoderExecPgtoAteBim As Decimal
   Dim glfRestosNProcPoderExecSaldo As Decimal
   Dim glfRestosProcPoderExecInscricaoAnt As Decimal
   Dim glfRestosProcPoderExecCancAteBimAnt As Decimal
   Dim glfRestosProcPoderExecPgtoAteBimAnt As Decimal
   Dim glfRestosProcPoderExecSaldoAnt As Decimal
   Dim glfRestosNProcPoderLegisInscricao As Decimal
   Dim glfRestosNProcPoderLegisCancAteBim As Decimal
   Dim glfRestosNProcPoderLegisPgtoAteBim As Decimal
   Dim glfRestosNProcPoderLegisSaldo As Decimal
   Dim glfRestosProcPoderLegisInscricaoAnt As Decimal
   Dim glfRestosProcPoderLegisCancAteBimAnt As Decimal
   Dim glfRestosProcPoderLegisPgtoAteBimAnt As Decimal
   Dim glfRestosProcPoderLegisSaldoAnt As Decimal

   Public ReadOnly Property ObterValorRestosNProcPoderExecInscricao() As Decimal
      Get
         ObterValorRestosNProcPoderExecInscricao = glfRestosNProcPoderExecInscricao
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosNProcPoderExecCancAteBim() As Decimal
      Get
         ObterValorRestosNProcPoderExecCancAteBim = glfRestosNProcPoderExecCancAteBim
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosNProcPoderExecPgtoAteBim() As Decimal
      Get
         ObterValorRestosNProcPoderExecPgtoAteBim = glfRestosNProcPoderExecPgtoAteBim
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosNProcPoderExecSaldo() As Decimal
      Get
         ObterValorRestosNProcPoderExecSaldo = glfRestosNProcPoderExecSaldo
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosProcPoderExecInscricaoAnt() As Decimal
      Get
         ObterValorRestosProcPoderExecInscricaoAnt = glfRestosProcPoderExecInscricaoAnt
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosProcPoderExecCancAteBimAnt() As Decimal
      Get
         ObterValorRestosProcPoderExecCancAteBimAnt = glfRestosProcPoderExecCancAteBimAnt
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosProcPoderExecPgtoAteBimAnt() As Decimal
      Get
         ObterValorRestosProcPoderExecPgtoAteBimAnt = glfRestosProcPoderExecPgtoAteBimAnt
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosProcPoderExecSaldoAnt() As Decimal
      Get
         ObterValorRestosProcPoderExecSaldoAnt = glfRestosProcPoderExecSaldoAnt
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosNProcPoderLegisInscricao() As Decimal
      Get
         ObterValorRestosNProcPoderLegisInscricao = glfRestosNProcPoderLegisInscricao
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosNProcPoderLegisCancAteBim() As Decimal
      Get
         ObterValorRestosNProcPoderLegisCancAteBim = glfRestosNProcPoderLegisCancAteBim
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosNProcPoderLegisPgtoAteBim() As Decimal
      Get
         ObterValorRestosNProcPoderLegisPgtoAteBim = glfRestosNProcPoderLegisPgtoAteBim
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosNProcPoderLegisSaldo() As Decimal
      Get
         ObterValorRestosNProcPoderLegisSaldo = glfRestosNProcPoderLegisSaldo
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosProcPoderLegisInscricaoAnt() As Decimal
      Get
         ObterValorRestosProcPoderLegisInscricaoAnt = glfRestosProcPoderLegisInscricaoAnt
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosProcPoderLegisCancAteBimAnt() As Decimal
      Get
         ObterValorRestosProcPoderLegisCancAteBimAnt = glfRestosProcPoderLegisCancAteBimAnt
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosProcPoderLegisPgtoAteBimAnt() As Decimal
      Get
         ObterValorRestosProcPoderLegisPgtoAteBimAnt = glfRestosProcPoderLegisPgtoAteBimAnt
      End Get
   End Property

   Public ReadOnly Property ObterValorRestosProcPoderLegisSaldoAnt() As Decimal
      Get
         ObterValorRestosProcPoderLegisSaldoAnt = glfRestosProcPoderLegisSaldoAnt
      End Get
   End Property

   ''' <summary>
   ''' Delegates all setup to the shared globals object, with the INI path, the CP system flag and
   ''' two fixed boolean options.
   ''' </summary>
   Public Function InitDatabase(ByVal parINI As String) As Object

      objIAGlobals.InitDatabaseGlobal(parINI, False, enumSistema.CP, True)

   End Function

   ''' <summary>
   ''' Entry point for both direct printing and funMontaContainerIA; the two optional containers are
   ''' stored in class fields rather than returned, so callers read results from the objects they
   ''' passed.
   ''' </summary>
   Public Sub GerarRelatorio(ByVal parCdRelatorio As Short, ByVal parCdUG As Short, ByVal pardtMesInicial As Short, ByVal pardtMesFinal As Short, ByVal parNrColunaFinal As Short, ByVal parDsUG As String, ByVal parNrSerie As String, ByVal parDsMeCaption As String, ByVal parChkMilharesValue As Short, ByVal parGeracaoRelatorio As Boolean, Optional ByVal parClsOrgaoOrcamentario As SULibrary.clsContainer = Nothing, Optional ByVal parClsOrgaoIntra As SULibrary.clsContainer = Nothing)

      Dim snfConfiguracao As DAORecordset

      glfCdRelatorio = parCdRelatorio
      glfCdUG = parCdUG
      glfDtMesInicial = pardtMesInicial
      glfDtMesFinal = pardtMesFinal
      glfNrColunaFinal = parNrColunaFinal
      glfNrSerie.Value = parNrSerie
      glfChkMilharesValue = parChkMilharesValue
      glfDsUG = parDsUG
      glfGeracaoRelatorio = parGeracaoRelatorio
      ' Reassigning replaces the containers created at field declaration; when the arguments are
      ' omitted both fields end up Nothing.
      glfOrgaoOrcamentario = parClsOrgaoOrcamentario
      glfOrgaoIntra = parClsOrgaoIntra

      ' Defaults set before the configuration query, so a missing configuration row leaves no line
      ' skips, empty comments and the footer flag "S".
      glfNrSaltoLinhas = 0
      glfDsComentario1 = ""
      glfDsComentario2 = ""
      glfDsComentario3 = ""
      glfIdImprimeRodape = "S"

      ' Only the value 1 selects thousands: divisor 1000, mask without decimals, spreadsheet mask
      ' code 1; any other value (0 from funMontaContainerIA) gives divisor 1, two decimals and
      ' code 3.
      If glfChkMilharesValue = 1 Then
         glfMilhares = 1000
         glfMascara.Value = "###,###,###,###,##0"
         glfMascaraXLS = 1
      Else
         glfMilhares = 1
         glfMascara.Value = "####,###,###,##0.00"
         glfMascaraXLS = 3
      End If

      ' Caption and service text are written to module globals; for months 1 and 6 the service
      ' text reads "Relatório: meses 1 a 6".
      modConstantesGerais.glbFuncao = parDsMeCaption
      modConstantesGerais.glbServico = "Relatório: meses " & glfDtMesInicial & " a " & glfDtMesFinal

      glfTipoRelatorio = 1

      ' The report code is a Short concatenated into the query, so it contributes digits only.
      SULibrary.modSULIB.glbSQL = "SELECT * FROM ConfiguracaoRelatorio "
      SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE ConfiguracaoRelatorio.cdRelatorio = " & glfCdRelatorio

      ' If the recordset cannot be opened, the sub returns before any printing pass, leaving the
      ' passed containers as the caller built them.
      If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseCP, modConstantesGerais.glbDataBaseCPODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snfConfiguracao) Then Exit Sub

      If Not snfConfiguracao.EOF Then
         ' Val turns a non-numeric parameter into 0, which the check after the close resets to 1;
         ' idRodape equal to 1 yields "S", any other value "N".
         glfTipoRelatorio = CShort(Val(snfConfiguracao("cdItemInformadoParametro1").Value))
         glfNrSaltoLinhas = CShort(snfConfiguracao("nrLinhasSalto").Value)
         glfDsComentario1 = CStr(snfConfiguracao("dsComentario1").Value)
         glfDsComentario2 = CStr(snfConfiguracao("dsComentario2").Value)
         glfDsComentario3 = CStr(snfConfiguracao("dsComentario3").Value)
         glfIdImprimeRodape = If(snfConfiguracao("idRodape").Value = 1, "S", "N")
      End If
      snfConfiguracao.Close()

      If glfTipoRelatorio = 0 Then
         glfTipoRelatorio = 1
      End If

      ' ReDim without Preserve already zeroes every slot, 0 included; the loop then clears indices
      ' 1 to 9 again.
      ReDim glfTotalGeral(9)
      For glfInd = 1 To 9
         glfTotalGeral(glfInd) = 0
      Next

      ' Number of extra passes: 0 gives one pass of the print loop (glfInd 0 only), 1 gives two
      ' passes (glfInd 0 and 1).
      glfLoopRelatorio = 0

      If glfTipoRelatorio = 1 Then
         SULibrary.modSULIB.glbSQL = "SELECT top 1 cdCategoriaRestos "
         SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "FROM ValoresEmpenho, Empenho, UnidadeGestora "
         SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "WHERE Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
         SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
         SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
         SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
         ' Restricts the search to commitments issued before the movement date's year.
         SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND ValoresEmpenho.dtAnoEmissao < " & Year(VariaveisGlobais.glbDtMovimento)
         SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
         SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
         ' Takes the category as up to 15 trimmed characters and compares characters 3 and 4 with
         ' 91; for example a category of 33910000 yields "91" and matches, 31900000 yields "90"
         ' and does not.
         SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND SUBSTRING(ltrim(Str(cdCategoriaRestos, 15)), 3, 2) = 91 "

         ' 9999 means all units, so no unit filter is added; any other code limits the search to
         ' that unit.
         If Val(glfCdUG) <> 9999 Then
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & Val(glfCdUG)
         End If

         If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snfRelatorio) Then Exit Sub

         ' Only existence matters, hence TOP 1: one matching row is enough to add the second pass.
         If Not snfRelatorio.EOF Then
            glfLoopRelatorio = 1
         End If
         snfRelatorio.Close()
      End If

      ' The chamber's unit for the current exercise year is fetched once before printing and kept
      ' in a field for the passes to use.
      Dim objOrgaoCamara As New clsOrgaoCamaraExercicio
      glfCdUGCamaraLegislativo = objOrgaoCamara.ObterUnidadeGestoraCamara(CShort(modConstantesGerais.glbExercicio))

      ' glfInd is a class field, not a local, so it holds the current pass number for the whole
      ' class, and any routine that changed it during a pass would change how many passes run.
      For glfInd = 0 To glfLoopRelatorio
         ' Years before 2015 use Imprime2008 only when generating a report; otherwise Imprime2015
         ' runs. A False result from either ends the remaining passes, since nothing follows the
         ' loop.
         If modConstantesGerais.glbExercicio < 2015 And glfGeracaoRelatorio Then
            If Not Imprime2008() Then Exit Sub
         Else
            If Not Imprime2015() Then Exit For
         End If
      Next

   End Sub

End Class
