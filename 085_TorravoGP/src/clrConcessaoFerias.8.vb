' Sets up and tears down a payroll screen controller, and writes one 13º salário installment row
' for an employee contract. Form_Load builds shared state: the observations container with one
' row, reset arrays, the open SnpInstalacao13Salario recordset, flags read from Empresa and the
' parcel combo. Other members of the partial class read that state. Form_Unload closes those
' recordsets, clears module-level globals and finalizes the employee selector, so it expects
' Form_Load to have run. GeraParcela13Salario reads the acquisition period, checks installments
' after and before the given date, carries forward the latest earlier values, and then updates or
' inserts a type 'A' row, reporting any refusal through locRetorno.
Option Strict Off
Option Explicit On

Imports GARMETIX.GP.Utils
Imports SULibrary
Partial Public Class clrConcessaoFerias
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Form_Load places both frames at the same spot (top 1150, left 60) when running on desktop,
    ''' so they share one area of the form.
    ''' </summary>
    Public WithEvents frmIndividual As SUControls.ISUFrame
    Public WithEvents frmLotacao As SUControls.ISUFrame

    ''' <summary>
    ''' Initialises the screen's state. Any exception goes to supTrataErro. When one of the two
    ''' queries fails, the method returns early and none of the later steps run, such as filling
    ''' cboParcela.
    ''' </summary>
    Public Sub Form_Load()
        Dim RecAux As VBLibrary.DAORecordset
        Dim ComandoSql As String

        Try

            ' The selector is bound to the name, matricula and contract controls, and Form_Unload
            ' calls its Finalize.
            Me.SelecaoFuncionario = New clsSelecionarFuncionario(MyBase.Form, Me.txtNmFuncionario, Me.txtCdMatricula, Me.mskSqContrato, "", False)

            modGPLIB.ajustaPropriedadesPadrao(MyBase.Form)

            If SULibrary.supAmbienteDesktop Then
                CObj(Me.frmIndividual).Top = 1150 : CObj(Me.frmIndividual).Left = 60
                CObj(Me.frmLotacao).Top = 1150 : CObj(Me.frmLotacao).Left = 60
            End If

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            locPrimeiraVez = True

            modGPLIB.Limpa_Campos(CType(MyBase.Form, VBLibrary.VB6Form))

            modGPLIB.glbCdAtivo = 0

            txtNmFuncionario.Clear()
            txtCdMatricula.Clear()

            reabriuArquivo = False

            ' glfObservacoes is rebuilt on every load with seven typed fields, and one row is
            ' inserted right after the fields are defined.
            glfObservacoes = New SULibrary.clsContainer

            glfObservacoes.AddField("dsObservacoes", SULibrary.enuContainerDataType.dtString)
            glfObservacoes.AddField("dtPeriodo", SULibrary.enuContainerDataType.dtDate)
            glfObservacoes.AddField("dtConcessao", SULibrary.enuContainerDataType.dtDate)
            glfObservacoes.AddField("nrPeriodo", SULibrary.enuContainerDataType.dtNumerico)
            glfObservacoes.AddField("rowField", SULibrary.enuContainerDataType.dtNumerico)
            glfObservacoes.AddField("cdMatricula", SULibrary.enuContainerDataType.dtNumerico)
            glfObservacoes.AddField("sqContrato", SULibrary.enuContainerDataType.dtNumerico)

            glfObservacoes.Insert()

            ' ReDim leaves locExcluiFicha with one element at index 0, and both programming arrays
            ' are reset through Redim6 with bounds 0, 0.
            ReDim locExcluiFicha(0)

            VBLibrary.VB6ArrayMethods.Redim6(GlbProgramacaoFerias, 0, 0)
            VBLibrary.VB6ArrayMethods.Redim6(glfProgramacaoFerias_Original, 0, 0)

            ' SnpInstalacao13Salario stays open for the life of the form and is closed in
            ' Form_Unload.
            glbSQL = "select PcLimite,CdTipoMedia,InPagaAdtoAnterior,InPagaMedia13SAdto from Instalacao13Salario"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecordsetTable,
              glbPlataforma, Me.SnpInstalacao13Salario) Then Exit Sub

            ' Only glfPermiteProgramacaoRetroativa gets a default here. If Empresa has no rows,
            ' locinPermitePagtoFeriasAposIni keeps whatever value it already had.
            glfPermiteProgramacaoRetroativa = False

            glbSQL = "select inPermiteFeriasRetroativa, inPermitePagtoFeriasAposIni from Empresa"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecordsetTable,
              glbPlataforma, RecAux) Then Exit Sub

            If Not RecAux.EOF Then
                ' Only -1 counts as true, so 0 or any other stored value gives False.
                glfPermiteProgramacaoRetroativa = (RecAux("inPermiteFeriasRetroativa").Value = -1)
                locinPermitePagtoFeriasAposIni = (RecAux("inPermitePagtoFeriasAposIni").Value = -1)
            End If

            RecAux.Close()

            Me.optIndividual.Value = True

            Calendario_A0_GeraEscala(glbDtRef, 0, 0, 0, False, True)

            modGPLIB.CarregaMotivoAfastamentoCompetencia()

            ' The items take indices 0, 1 and 2, so ListIndex 2 selects "3-Coletiva", which agrees
            ' with LocInColetivo being set to True below.
            cboParcela.AddItem("1-Ambas (Somente Exclusão)", -1)           '0
            cboParcela.AddItem("2-Individual", -1)         '1
            cboParcela.AddItem("3-Coletiva", -1)            '2

            cboParcela.ListIndex = 2

            LocInColetivo = True

            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

            glfAplicouPerdeAfastamento = False

            modCALCULO.glfdtFechamentoColetivo = ""

        Catch e As System.Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' glfObservacoes is released before On Error Resume Next. From that point on, a call that
    ''' fails is skipped and the rest of the cleanup still runs.
    ''' </summary>
    Public Sub Form_Unload(ByRef Cancel As Short)
        glfObservacoes = Nothing

        On Error Resume Next

        Call FinalizaReciboConcessao()
        VBLibrary.VB6Methods.Unload6(frmCadastraAtoLegal)
        VBLibrary.VB6Methods.Unload6(frmAtoLegal)

        ' SnpInstalacao13Salario was opened in Form_Load; the other two recordsets are closed here
        ' without being opened in this method.
        Call Me.SnpInstalacao13Salario.Close()
        Call snpInstalacaoFerias.Close()

        Call sncFuncionario.Close()

        ' Module-level flags and the module name are cleared so they do not carry over after the
        ' form closes.
        glbFrmMovimentoLegalIndividual = False
        glbFrmDocumentotoLegal = False
        glbNmModulo = ""

        glbDocumentoLegal.InModulo = ""

        SelecaoFuncionario.Finalize()

        ' Lets pending window messages be processed before the unload finishes.
        VBLibrary.VB6Methods.DoEvents6()

    End Sub

    ''' <summary>
    ''' The parameters are untyped, which Option Strict Off allows. locRetorno is cleared at the
    ''' start and gets a message only when the installment is refused, so an empty locRetorno after
    ''' return means no refusal was recorded. Query failures also return with it empty.
    ''' </summary>
    Private Sub GeraParcela13Salario(ByVal PMatricula, ByVal PContrato, ByVal PParcela, ByVal PPercentual, ByVal PdtPagamento, ByVal PTipoMedia, ByVal PInPagaFolhaMes, ByVal PInPagaAdtoAnterior, ByVal PInPagaMediaParcela, ByRef locRetorno)
        Dim ComandoSql As String
        Dim SnpParcelas As VBLibrary.DAORecordset
        Dim SnpAquisicao As VBLibrary.DAORecordset

        Dim VlParcelaAnterior As Double
        Dim PcParcelaAnterior As Double
        Dim VlMediaAnterior As Double
        Dim PcMediaAnterior As Double

        ComandoSql = "Select NrAvosTrabalhados, nrAvosAbonados from Periodo13SAquisicao "
        locRetorno = ""

        ComandoSql = ComandoSql & " where CdMatricula = " & PMatricula
        ComandoSql = ComandoSql & " And SqContrato = " & PContrato
        ' The acquisition period is looked up by the year of glbDtRef, while the installment
        ' lookups below filter by the year of PParcela.
        ComandoSql = ComandoSql & " And NrAnoPeriodo = " & Year(CDate(glbDtRef))

        If Not supCreateRecordset(ComandoSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecordsetTable,
          glbPlataforma, SnpAquisicao) Then Exit Sub

        ' Without an acquisition row there are no avos to compute, so the method stops with a
        ' message.
        If SnpAquisicao.EOF Then
            locRetorno = "Sem Per. Aquis.13º Salário"
            SnpAquisicao.Close()
            Exit Sub
        End If

        'Se já tiver parcela não deixa gerar 13
        ComandoSql = "SELECT vlCalculado, VlMediaCalculado from Periodo13SParcelas "
        ComandoSql = ComandoSql + " where CdMatricula = " & PMatricula
        ComandoSql = ComandoSql + " and SqContrato = " & PContrato
        ComandoSql = ComandoSql + " and NrAnoPeriodo = " & Year(CDate(PParcela))
        ' Dates are written as mm/dd/yyyy between # delimiters, which gives the same literal
        ' whatever the locale. Ordering by DtParcela makes the first row the earliest installment
        ' after PParcela.
        ComandoSql = ComandoSql + " and  DtParcela > #" & VBLibrary.VB6Methods.Format6(PParcela, "mm/dd/yyyy", 0, 0) & "#"
        ComandoSql = ComandoSql + " order by DtParcela"

        ' If this query fails, the method returns with locRetorno still empty.
        If Not supCreateRecordset(ComandoSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecordsetTable,
          glbPlataforma, SnpParcelas) Then
            SnpAquisicao.Close()
            Exit Sub
        End If
        If Not SnpParcelas.EOF Then
            ' Only that earliest later row is tested. For example, a later row with vlCalculado 0
            ' blocks generation even if VlMediaCalculado is nonzero, and so does the reverse case.
            If (SnpParcelas("vlCalculado").Value = 0) Or (SnpParcelas("VlMediaCalculado").Value = 0) Then
                locRetorno = "Func. já Possui Parcela 13º Sal."
                GoTo DestroiObjeto
            End If
        End If
        SnpParcelas.Close()

        ComandoSql = "SELECT vlCalculado, vlAnterior, pcVlCalculado, pcAnterior " +
                                    ", VlMediaCalculado , vlMediaAnterior , pcVlMediaCalculado , pcMediaAnterior from Periodo13SParcelas "
        ComandoSql = ComandoSql + " where CdMatricula = " & PMatricula
        ComandoSql = ComandoSql + " and SqContrato = " & PContrato
        ComandoSql = ComandoSql + " and NrAnoPeriodo = " & Year(CDate(PParcela))
        ' Installments earlier in the same year, oldest first, so MoveLast below lands on the
        ' latest one.
        ComandoSql = ComandoSql + " and  DtParcela < #" & VBLibrary.VB6Methods.Format6(PParcela, "mm/dd/yyyy", 0, 0) & "#"
        ComandoSql = ComandoSql + " order by DtParcela"

        ' If this query fails, nothing is written and control falls through to DestroiObjeto with
        ' locRetorno empty.
        If supCreateRecordset(ComandoSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecordsetTable,
          glbPlataforma, SnpParcelas) = True Then
            If Not SnpParcelas.EOF Then
                SnpParcelas.MoveLast(0)
                ' Each of the four carried values takes the calculated figure when it is nonzero,
                ' and otherwise the previous figure stored on that row. For example, vlCalculado 0
                ' with vlAnterior 1500 gives 1500, and vlCalculado 1800 gives 1800. With no
                ' earlier row, all four stay at 0.
                If SnpParcelas("vlCalculado").Value = 0 Then
                    VlParcelaAnterior = SnpParcelas("vlAnterior").Value
                Else
                    VlParcelaAnterior = SnpParcelas("vlCalculado").Value
                End If

                If SnpParcelas("pcVlCalculado").Value = 0 Then
                    PcParcelaAnterior = SnpParcelas("pcAnterior").Value
                Else
                    PcParcelaAnterior = SnpParcelas("pcVlCalculado").Value
                End If

                If SnpParcelas("VlMediaCalculado").Value = 0 Then
                    VlMediaAnterior = SnpParcelas("vlMediaAnterior").Value
                Else
                    VlMediaAnterior = SnpParcelas("VlMediaCalculado").Value
                End If

                If SnpParcelas("pcVlMediaCalculado").Value = 0 Then
                    PcMediaAnterior = SnpParcelas("pcMediaAnterior").Value
                Else
                    PcMediaAnterior = SnpParcelas("pcVlMediaCalculado").Value
                End If

            End If
            SnpParcelas.Close()

            ' Looks for an existing type 'A' row on exactly the PParcela date.
            ComandoSql = "select inParcela from Periodo13SParcelas"
            ComandoSql = ComandoSql + " where cdMatricula = " & PMatricula
            ComandoSql = ComandoSql + " and sqContrato =" & PContrato
            ComandoSql = ComandoSql + " and DtParcela =#" & VBLibrary.VB6Methods.Format6(PParcela, "mm/dd/yyyy", 0, 0) & "#"
            ComandoSql = ComandoSql + " and Tp13Salario ='A'"

            If supCreateRecordset(ComandoSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecordsetTable,
              glbPlataforma, SnpParcelas) = True Then
                If Not (SnpParcelas.EOF) Then
                    ' A matching row whose inParcela is anything other than "F" blocks generation.
                    ' A row marked "F" is overwritten by the UPDATE, and when there is no row at
                    ' all the INSERT runs. Both statements write the same columns with the same
                    ' values.
                    If (SnpParcelas("inParcela").Value <> "F") Then
                        locRetorno = "Já existe parcela 13º Salário para a Data"
                        GoTo DestroiObjeto
                    End If
                    ComandoSql = "UPDATE Periodo13SParcelas SET "
                    ComandoSql = ComandoSql & "cdMatricula = " & PMatricula
                    ComandoSql = ComandoSql & ", sqContrato = " & PContrato
                    ComandoSql = ComandoSql & ", NrAnoPeriodo = " & Year(CDate(glbDtRef))
                    ComandoSql = ComandoSql & ", dtParcela = #" & VBLibrary.VB6Methods.Format6(PParcela, "mm/dd/yyyy", 0, 0) & "#"
                    ' Each doubled quote in the VB literal emits one double quote, so text values
                    ' reach the SQL delimited by " after passing through supDuplicaAspas.
                    ComandoSql = ComandoSql & ", Tp13Salario = """ & supDuplicaAspas("A") & """"
                    ComandoSql = ComandoSql & ", NrMesProjetado = 12  "
                    ComandoSql = ComandoSql & ", NrAvosTrab = " & (SnpAquisicao("NrAvosTrabalhados").Value + SnpAquisicao("nrAvosAbonados").Value)
                    Dim nrAvosDir As Short
                    ' For example, 5 worked and 1 excused avos give NrAvosTrab 6, NrAvosProjetado
                    ' 12 - 6 = 6 and nrAvosParcela 5 + 6 = 11. The sum is stored in a Short.
                    nrAvosDir = (SnpAquisicao("NrAvosTrabalhados").Value + SnpAquisicao("nrAvosAbonados").Value)
                    ' Subtraction binds tighter than &, so 12 - nrAvosDir is computed first and
                    ' then appended.
                    ComandoSql = ComandoSql & ", NrAvosProjetado = " & 12 - nrAvosDir
                    ComandoSql = ComandoSql & ", nrAvosParcela = " & (SnpAquisicao("NrAvosTrabalhados").Value + (12 - nrAvosDir))
                    ComandoSql = ComandoSql & ", InPagtoParcela = """ & supDuplicaAspas("P") & """"
                    ' Numeric values go through supConverteNumeroFormatoAmericano before
                    ' concatenation, and dates use the same mm/dd/yyyy # form.
                    ComandoSql = ComandoSql & ", pcParcela = " & supConverteNumeroFormatoAmericano(PPercentual)
                    ComandoSql = ComandoSql & ", vlParcela = " & 0
                    ComandoSql = ComandoSql & ", CdTipoMedia = " & PTipoMedia
                    ComandoSql = ComandoSql & ", InDesconta13SAnterior = """ & supDuplicaAspas("D") & """"
                    ComandoSql = ComandoSql & ", InPagaFolhaMes = """ & supDuplicaAspas(PInPagaFolhaMes) & """"
                    ComandoSql = ComandoSql & ", InPagaAdtoAnterior = """ & supDuplicaAspas(PInPagaAdtoAnterior) & """"
                    ComandoSql = ComandoSql & ", dtPagamento = #" & VBLibrary.VB6Methods.Format6(PdtPagamento, "mm/dd/yyyy", 0, 0) & "#"
                    ComandoSql = ComandoSql & ", vlAnterior = " & supConverteNumeroFormatoAmericano(VlParcelaAnterior)
                    ComandoSql = ComandoSql & ", pcAnterior = " & supConverteNumeroFormatoAmericano(PcParcelaAnterior)
                    ComandoSql = ComandoSql & ", vlMediaAnterior = " & supConverteNumeroFormatoAmericano(VlMediaAnterior)
                    ComandoSql = ComandoSql & ", pcMediaAnterior = " & supConverteNumeroFormatoAmericano(PcMediaAnterior)
                    ' Writing "F" here means a later call for the same date finds this row and
                    ' updates it instead of refusing.
                    ComandoSql = ComandoSql & ", InParcela = """ & supDuplicaAspas("F") & """"
                    ComandoSql = ComandoSql & ", InPagaMediaParcela = """ & supDuplicaAspas(PInPagaMediaParcela) & """"
                    ComandoSql = ComandoSql & ", InPagaAvosPerdidos = """ & supDuplicaAspas("N") & """"
                    ' The base and calculated amounts and percentages start at zero on every
                    ' generated row.
                    ComandoSql = ComandoSql & ", vlBase13S = " & 0
                    ComandoSql = ComandoSql & ", vlBaseMedia13S = " & 0
                    ComandoSql = ComandoSql & ", vlCalculado = " & 0
                    ComandoSql = ComandoSql & ", vlMediaCalculado = " & 0
                    ComandoSql = ComandoSql & ", pcVlCalculado = " & 0
                    ComandoSql = ComandoSql & ", PcVlMediaCalculado = " & 0
                    ComandoSql = ComandoSql & " where cdMatricula = " & PMatricula
                    ComandoSql = ComandoSql & " and sqContrato =" & PContrato
                    ComandoSql = ComandoSql & " and DtParcela =#" & VBLibrary.VB6Methods.Format6(PParcela, "mm/dd/yyyy", 0, 0) & "#"
                    ComandoSql = ComandoSql & " and Tp13Salario ='A'"
                Else
                    ComandoSql = "INSERT INTO Periodo13SParcelas ("
                    ComandoSql = ComandoSql & "cdMatricula, "
                    ComandoSql = ComandoSql & "sqContrato, "
                    ComandoSql = ComandoSql & "NrAnoPeriodo, "
                    ComandoSql = ComandoSql & "dtParcela, "
                    ComandoSql = ComandoSql & "Tp13Salario, "
                    ComandoSql = ComandoSql & "NrMesProjetado, "
                    ComandoSql = ComandoSql & "NrAvosTrab, "
                    ComandoSql = ComandoSql & "NrAvosProjetado, "
                    ComandoSql = ComandoSql & "nrAvosParcela, "
                    ComandoSql = ComandoSql & "InPagtoParcela, "
                    ComandoSql = ComandoSql & "pcParcela, "
                    ComandoSql = ComandoSql & "vlParcela, "
                    ComandoSql = ComandoSql & "CdTipoMedia, "
                    ComandoSql = ComandoSql & "InDesconta13SAnterior, "
                    ComandoSql = ComandoSql & "InPagaFolhaMes, "
                    ComandoSql = ComandoSql & "InPagaAdtoAnterior, "
                    ComandoSql = ComandoSql & "dtPagamento, "
                    ComandoSql = ComandoSql & "vlAnterior, "
                    ComandoSql = ComandoSql & "pcAnterior, "
                    ComandoSql = ComandoSql & "vlMediaAnterior, "
                    ComandoSql = ComandoSql & "pcMediaAnterior, "
                    ComandoSql = ComandoSql & "InParcela, "
                    ComandoSql = ComandoSql & "InPagaMediaParcela, "
                    ComandoSql = ComandoSql & "InPagaAvosPerdidos, "
                    ComandoSql = ComandoSql & "vlBase13S, "
                    ComandoSql = ComandoSql & "vlBaseMedia13S, "
                    ComandoSql = ComandoSql & "vlCalculado, "
                    ComandoSql = ComandoSql & "vlMediaCalculado, "
                    ComandoSql = ComandoSql & "pcVlCalculado, "
                    ComandoSql = ComandoSql & "PcVlMediaCalculado) "
                    ComandoSql = ComandoSql & "VALUES ("
                    ComandoSql = ComandoSql & PMatricula
                    ComandoSql = ComandoSql & ", " & PContrato
                    ComandoSql = ComandoSql & ", " & Year(CDate(glbDtRef))
                    ' NrAnoPeriodo takes the year of glbDtRef, as in the UPDATE branch.
                    ComandoSql = ComandoSql & ", #" & VBLibrary.VB6Methods.Format6(PParcela, "mm/dd/yyyy", 0, 0) & "#"
                    ComandoSql = ComandoSql & ", """ & supDuplicaAspas("A") & """"
                    ComandoSql = ComandoSql & ", " & 12
                    ComandoSql = ComandoSql & ", " & (SnpAquisicao("NrAvosTrabalhados").Value + SnpAquisicao("nrAvosAbonados").Value)
                    Dim nrAvosDir As Short
                    nrAvosDir = (SnpAquisicao("NrAvosTrabalhados").Value + SnpAquisicao("nrAvosAbonados").Value)
                    ComandoSql = ComandoSql & ", " & 12 - nrAvosDir
                    ComandoSql = ComandoSql & ", " & (SnpAquisicao("NrAvosTrabalhados").Value + (12 - nrAvosDir))
                    ComandoSql = ComandoSql & ", """ & supDuplicaAspas("P") & """"
                    ComandoSql = ComandoSql & ", " & supConverteNumeroFormatoAmericano(PPercentual)
                    ComandoSql = ComandoSql & ", " & 0
                    ComandoSql = ComandoSql & ", " & PTipoMedia
                    ComandoSql = ComandoSql & ", """ & supDuplicaAspas("D") & """"
                    ComandoSql = ComandoSql & ", """ & supDuplicaAspas(PInPagaFolhaMes) & """"
                    ComandoSql = ComandoSql & ", """ & supDuplicaAspas(PInPagaAdtoAnterior) & """"
                    ComandoSql = ComandoSql & ", #" & VBLibrary.VB6Methods.Format6(PdtPagamento, "mm/dd/yyyy", 0, 0) & "#"
                    ComandoSql = ComandoSql & ", " & supConverteNumeroFormatoAmericano(VlParcelaAnterior)
                    ComandoSql = ComandoSql & ", " & supConverteNumeroFormatoAmericano(PcParcelaAnterior)
                    ComandoSql = ComandoSql & ", " & supConverteNumeroFormatoAmericano(VlMediaAnterior)
                    ComandoSql = ComandoSql & ", " & supConverteNumeroFormatoAmericano(PcMediaAnterior)
                    ComandoSql = ComandoSql & ", """ & supDuplicaAspas("F") & """"
                    ComandoSql = ComandoSql & ", """ & supDuplicaAspas(PInPagaMediaParcela) & """"
                    ComandoSql = ComandoSql & ", """ & supDuplicaAspas("N") & """"
                    ComandoSql = ComandoSql & ", " & 0
                    ComandoSql = ComandoSql & ", " & 0
                    ComandoSql = ComandoSql & ", " & 0
                    ComandoSql = ComandoSql & ", " & 0
                    ComandoSql = ComandoSql & ", " & 0
                    ComandoSql = ComandoSql & ", " & 0
                    ComandoSql = ComandoSql & ")"
                End If

                ' The UPDATE or INSERT is passed to supCreateRecordset as a snapshot with no
                ' recordset argument. Its result is not checked, so locRetorno stays empty
                ' afterwards.
                SULibrary.supCreateRecordset(ComandoSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.trsRecordsetSnapShot,
                  glbPlataforma)
            End If

        End If
' Reached from both refusal GoTo jumps and from normal flow, and closes both recordsets on every
' one of these paths.
DestroiObjeto:
        SnpAquisicao.Close()
        SnpParcelas.Close()

    End Sub


End Class
