' Rebuilds the calculation formulas tied to Verba rows and tidies the tables that reference them,
' inside a single database transaction driven by AtualizaVerbas. That driver captures several
' tables before any change (Verba and VerbaTipoProcesso within fixed code ranges,
' IncidenciaCalculo, TipoMedia, some VerbaIncidencia rows and formulas 1112, 1113 and 1163), runs
' the cleanup and generation steps, writes the captured values back, and then commits. Formulas
' are generated in two passes: IncluiFormulaMedia and IncluiFormulaIncidencia assign new codes
' through Vincula_Formula and VinculaFormulaMedia, then Atualiza_Formula_Media and
' Atualiza_Formula_Incidencia rewrite their composition strings and BaseFormula rows. Each
' composition is a "& " prefix, one token per base row and a closing "#", and it is kept in step
' with the BaseFormula rows. The module-level counter locFormula and the snp* recordsets carry
' state between these calls, so the steps must run in the order AtualizaVerbas uses.
Option Strict Off
Option Explicit On

Imports GP.Dao
Imports GP.Menu
Imports GP.Sistema
Imports GARMETIX.eSocial.BLL
Imports System.Data.SqlClient
Imports SULibrary
Imports VBLibrary
Imports SuControls
Module modATUALIZA
    Dim Indice As DAOIndex
    Dim tabela As DAOTableDef
    Dim locContador As Short
    ''' <summary>
    ''' Opened by AtualizaVerbas before its transaction starts and read again near the end, so it
    ''' holds the IncidenciaCalculo values as they were before Verba.AtualizaVerbaFormula and the
    ''' later steps ran.
    ''' </summary>
    Dim snpIncidenciaCalculo As DAORecordset
    ''' <summary>
    ''' Pre-change copy of VerbaTipoProcesso for the filtered Verba code ranges. It is filtered per
    ''' row later to find pairs that did not exist before the update.
    ''' </summary>
    Dim snpVerbaTipoProcesso As DAORecordset
    Dim snpWork1 As DAORecordset
    Dim snpWork2 As DAORecordset
    ''' <summary>
    ''' Pre-change copy of the filtered Verba rows. It is used to decide which VerbaTipoProcesso
    ''' rows to drop and to write the captured eSocial-style fields back onto Verba.
    ''' </summary>
    Dim snpVerbaAnt As DAORecordset
    ''' <summary>
    ''' Backing field for the campo property, which creates it on first read.
    ''' </summary>
    Dim campo_lazy As DAOField
    ''' <summary>
    ''' Shared text of the last VerbaIncidencia or TipoMediaIncidencia query built in
    ''' Vincula_Formula and VinculaFormulaMedia. Vincula_Formula runs this text again after its
    ''' insert/update branch.
    ''' </summary>
    Dim locString As String = ""
    ''' <summary>
    ''' Running formula code. AtualizaVerbas sets it to 9000, and each row handled by
    ''' IncluiFormulaMedia and then IncluiFormulaIncidencia takes the next value. For example, three
    ''' media rows get 9001–9003, and incidences start at 9004.
    ''' </summary>
    Dim locFormula As Short

    ''' <summary>
    ''' Lazily creates a DAOField the first time it is read while nothing is assigned. After that,
    ''' each read returns the same instance until another value is set.
    ''' </summary>
    Private Property campo As DAOField
        Get
            If campo_lazy Is Nothing Then
                campo_lazy = New DAOField()
            End If
            Return campo_lazy
        End Get
        Set(value As DAOField)
            campo_lazy = value
        End Set
    End Property

    ''' <summary>
    ''' Rewrites the composition string and BaseFormula rows of each formula owned by a Verba that
    ''' appears in IncidenciaCalculo. It runs after IncluiFormulaIncidencia, so the raw tokens
    ''' Vincula_Formula wrote are replaced here with letter-coded value types and media suffixes.
    ''' </summary>
    Public Sub Atualiza_Formula_Incidencia()

        Dim locVerba As DAORecordset
        ' This local recordset shadows the module-level Short counter of the same name, so the
        ' formula counter is not touched inside this sub.
        Dim locFormula As DAORecordset
        Dim locDadosFormula As DAORecordset
        Dim locVerbaIncidencia As DAORecordset
        Dim locDsComposicaoFormula As String = ""
        Dim locSequencia As Short

        glbSQL = "SELECT * from IncidenciaCalculo"
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                             gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerba)
        ' An empty IncidenciaCalculo raises an exception. When called from AtualizaVerbas, its
        ' Catch then rolls the whole transaction back.
        If locVerba.EOF Then
            locVerba.Close()
            Throw New Exception("Não existem registros na tabela 'IncidenciaCalculo' para atualizar as fórmulas de incidência.")
        End If
        While Not locVerba.EOF
            ' If the Verba named by the incidence row is missing, or its formula has no Formula
            ' row, the incidence is skipped and nothing is written for it.
            glbSQL = "SELECT cdFormula from Verba Where cdVerba = " & locVerba.Item("cdVerba").Value
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locFormula)
            If locFormula.EOF Then
                locFormula.Close()
            Else
                glbSQL = "SELECT * from Formula Where cdFormula = " & locFormula.Item("CdFormula").Value
                funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locDadosFormula)
                If locDadosFormula.EOF Then
                    locFormula.Close()
                    locDadosFormula.Close()

                Else
                    glbSQL = "SELECT * from VerbaIncidencia "
                    glbSQL = glbSQL & " Where cdIncidencia = " & locVerba.Item("CdIncidencia").Value
                    glbSQL = glbSQL & " Order by cdVerba"
                    funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerbaIncidencia)
                    ' Builds one token per VerbaIncidencia row: operator, value-type code chosen
                    ' from the incidence row's tpValor, 4-digit Verba code, then a 2-character
                    ' media suffix. For example, inOperacao "+", tpValor 0, cdVerba 12 and
                    ' cdTipoMedia 2 append "+ VM001292 ".
                    locDsComposicaoFormula = "& "
                    While Not locVerbaIncidencia.EOF
                        locDsComposicaoFormula = locDsComposicaoFormula & locVerbaIncidencia.Item("inOperacao").Value
                        ' tpValor 0 gives VM, 1 gives VI and 2 gives QM. Any other value,
                        ' including 3 or higher, falls through to QI.
                        If locVerba.Item("tpValor").Value = 0 Then
                            locDsComposicaoFormula = locDsComposicaoFormula & " VM"
                        ElseIf locVerba.Item("tpValor").Value = 1 Then
                            locDsComposicaoFormula = locDsComposicaoFormula & " VI"
                        ElseIf locVerba.Item("tpValor").Value = 2 Then
                            locDsComposicaoFormula = locDsComposicaoFormula & " QM"
                        Else
                            locDsComposicaoFormula = locDsComposicaoFormula & " QI"
                        End If
                        ' The default "00 " stays in place for cdTipoMedia 6 and for any code
                        ' outside 0–5, 7 and 8, because the Select has no Case Else.
                        glbParametro = "00 "
                        Select Case locVerbaIncidencia.Item("cdTipoMedia").Value
                            Case 0 : glbParametro = "00 "
                            Case 1 : glbParametro = "91 "
                            Case 2 : glbParametro = "92 "
                            Case 3 : glbParametro = "93 "
                            Case 4 : glbParametro = "94 "
                            Case 5 : glbParametro = "95 "
                            Case 7 : glbParametro = "81 "
                            Case 8 : glbParametro = "82 "
                        End Select
                        locDsComposicaoFormula = locDsComposicaoFormula & VB6Methods.Format6(locVerbaIncidencia.Item("cdVerba").Value, "0000", 0, 0) & glbParametro
                        locVerbaIncidencia.MoveNext()
                    End While
                    glbSQL = "UPDATE Formula SET "
                    ' Trim removes the last token's trailing space before " # " is appended. The
                    ' text is then passed through supDuplicaAspas and wrapped in double quotes.
                    ' The example above is stored as "& + VM001292 # ".
                    glbSQL = glbSQL & "dsComposicaoFormula = " & Chr(34) & supDuplicaAspas(Trim(locDsComposicaoFormula) & " # ") & Chr(34)
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "CdFormula = " & locFormula.Item("CdFormula").Value
                    funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                    ' Old BaseFormula rows for this formula are removed first, so the inserts
                    ' below can number SqBaseFormula from 1 without clashing with earlier rows.
                    glbSQL = "Delete from BaseFormula where cdFormula = " & locFormula.Item("CdFormula").Value
                    funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                    locSequencia = 0
                    ' When the composition loop read at least one row, the recordset is rewound so
                    ' the same rows are walked again for BaseFormula. With no rows the recordset
                    ' is still at EOF, the rewind is skipped and no base rows are inserted.
                    If locDsComposicaoFormula <> "& " Then
                        locVerbaIncidencia.MoveFirst()
                    End If
                    While Not locVerbaIncidencia.EOF
                        locSequencia = locSequencia + 1
                        glbSQL = "INSERT INTO BaseFormula ("
                        glbSQL = glbSQL & "cdFormula, "
                        glbSQL = glbSQL & "CdEtapa, "
                        glbSQL = glbSQL & "TpEtapa, "
                        glbSQL = glbSQL & "SqBaseFormula, "
                        glbSQL = glbSQL & "tpLancamento, "
                        glbSQL = glbSQL & "cdConteudo, "
                        glbSQL = glbSQL & "TpOperacao, "
                        glbSQL = glbSQL & "InMesReferencia) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & locFormula.Item("CdFormula").Value
                        ' CdEtapa and TpEtapa are always 1 for these generated rows, and
                        ' InMesReferencia is 0. VERBAEMLOOP_GPVERBA only inspects base rows with
                        ' InMesReferencia 0.
                        glbSQL = glbSQL & ", " & (1 + 0)
                        glbSQL = glbSQL & ", " & (1 + 0)
                        glbSQL = glbSQL & ", " & locSequencia
                        ' Only tpValor 1 is stored as VI here. Values 0, 2 and others are stored
                        ' as VM, while the composition string above uses VM, QM or QI for those
                        ' cases.
                        If locVerba.Item("tpValor").Value = 1 Then
                            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("VI") & Chr(34)
                        Else
                            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("VM") & Chr(34)
                        End If
                        ' cdConteudo holds the referenced Verba code. VERBAEMLOOP_GPVERBA later
                        ' follows this column to compare calculation order.
                        glbSQL = glbSQL & ", " & locVerbaIncidencia.Item("cdVerba").Value
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locVerbaIncidencia.Item("inOperacao").Value) & Chr(34)
                        glbSQL = glbSQL & ", " & (0)
                        glbSQL = glbSQL & ")"
                        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                        locVerbaIncidencia.MoveNext()
                    End While
                    locVerbaIncidencia.Close()
                    locFormula.Close()
                    locDadosFormula.Close()
                End If
            End If
            locVerba.MoveNext()
        End While
        locVerba.Close()
    End Sub
    ''' <summary>
    ''' Rewrites the formula of each media Verba (TipoMedia.cdVerbaMedia). Its composition gets one
    ''' "+ VM####00" token per TipoMediaIncidencia row plus two fixed tokens for Verba codes 1017
    ''' and 1198, and BaseFormula is rebuilt with one row per token in the same order.
    ''' </summary>
    Public Sub Atualiza_Formula_Media()
        Dim locTipoMedia As DAORecordset
        Dim locFormula As DAORecordset
        Dim locDadosFormula As DAORecordset
        Dim locVerbaIncidencia As DAORecordset
        Dim locDsComposicaoFormula As String = ""
        Dim locSequencia As Short

        glbSQL = "SELECT * from TipoMedia"
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locTipoMedia)
        If locTipoMedia.EOF Then
            locTipoMedia.Close()
            ' An empty TipoMedia table raises an exception, which AtualizaVerbas turns into a
            ' rollback.
            Throw New Exception("Não existem registros na tabela 'TipoMedia' para atualizar as fórmulas de média.")
        End If
        While Not locTipoMedia.EOF
            glbSQL = "SELECT cdFormula from Verba where cdVerba = " & locTipoMedia.Item("cdVerbaMedia").Value
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locFormula)
            ' Opened before checking whether the formula exists, sorted by cdVerba so that the
            ' token order matches the base-row order built later.
            glbSQL = "SELECT * from TipoMediaIncidencia where cdTipoMedia = " & locTipoMedia.Item("cdTipoMedia").Value
            glbSQL = glbSQL & " Order by cdVerba"
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerbaIncidencia)
            If Not locFormula.EOF Then
                glbSQL = "SELECT * from Formula where cdFormula = " & locFormula.Item("CdFormula").Value
                funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locDadosFormula)
                If Not locDadosFormula.EOF Then
                    locDsComposicaoFormula = "& "
                    While Not locVerbaIncidencia.EOF
                        ' For example, incidence Verbas 10 and 25 produce "& + VM001000 + VM002500
                        ' ", and the fixed tail then makes "& + VM001000 + VM002500 + VM101700 +
                        ' VM119800 # ".
                        locDsComposicaoFormula = locDsComposicaoFormula & "+ VM" & VB6Methods.Format6(locVerbaIncidencia.Item("cdVerba").Value, "0000", 0, 0) & "00 "
                        locVerbaIncidencia.MoveNext()
                    End While
                    ' These two fixed tokens correspond to the two base rows inserted after the
                    ' loop, with cdConteudo 1017 and 1198. Changing one without the other puts the
                    ' string and BaseFormula out of step.
                    locDsComposicaoFormula = locDsComposicaoFormula & "+ VM101700 + VM119800 "
                    glbSQL = "UPDATE Formula SET "
                    glbSQL = glbSQL & "dsComposicaoFormula = " & Chr(34) & supDuplicaAspas(Trim(locDsComposicaoFormula) & " # ") & Chr(34)
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "CdFormula = " & locFormula.Item("CdFormula").Value
                    funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                    glbSQL = "Delete * from BaseFormula where cdFormula = " & locFormula.Item("CdFormula").Value
                    funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                    locSequencia = 0
                    ' The same query is opened again because the composition loop has already read
                    ' the forward-only recordset to EOF.
                    glbSQL = "SELECT * from TipoMediaIncidencia where cdTipoMedia = " & locTipoMedia.Item("cdTipoMedia").Value
                    glbSQL = glbSQL & " Order by cdVerba"
                    funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerbaIncidencia)
                    While Not locVerbaIncidencia.EOF
                        locSequencia = locSequencia + 1
                        glbSQL = "INSERT INTO BaseFormula ("
                        glbSQL = glbSQL & "cdFormula, "
                        glbSQL = glbSQL & "CdEtapa, "
                        glbSQL = glbSQL & "TpEtapa, "
                        glbSQL = glbSQL & "SqBaseFormula, "
                        glbSQL = glbSQL & "tpLancamento, "
                        glbSQL = glbSQL & "cdConteudo, "
                        glbSQL = glbSQL & "TpOperacao, "
                        glbSQL = glbSQL & "InMesReferencia) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & locFormula.Item("CdFormula").Value
                        glbSQL = glbSQL & ", " & (1 + 0)
                        glbSQL = glbSQL & ", " & (1 + 0)
                        glbSQL = glbSQL & ", " & locSequencia
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("VM") & Chr(34)
                        glbSQL = glbSQL & ", " & locVerbaIncidencia.Item("cdVerba").Value
                        ' Every base row of a media formula uses VM and the "+" operator, whatever
                        ' the incidence row holds.
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("+") & Chr(34)
                        glbSQL = glbSQL & ", " & (0)
                        glbSQL = glbSQL & ")"
                        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                        locVerbaIncidencia.MoveNext()
                    End While
                    ' Numbering continues after the loop. With two incidence Verbas, the 1017 row
                    ' gets SqBaseFormula 3 and the 1198 row gets 4.
                    locSequencia = locSequencia + 1
                    glbSQL = "INSERT INTO BaseFormula ("
                    glbSQL = glbSQL & "cdFormula, "
                    glbSQL = glbSQL & "CdEtapa, "
                    glbSQL = glbSQL & "TpEtapa, "
                    glbSQL = glbSQL & "SqBaseFormula, "
                    glbSQL = glbSQL & "tpLancamento, "
                    glbSQL = glbSQL & "cdConteudo, "
                    glbSQL = glbSQL & "TpOperacao, "
                    glbSQL = glbSQL & "InMesReferencia) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & locFormula.Item("CdFormula").Value
                    glbSQL = glbSQL & ", " & (1 + 0)
                    glbSQL = glbSQL & ", " & (1 + 0)
                    glbSQL = glbSQL & ", " & locSequencia
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("VM") & Chr(34)
                    glbSQL = glbSQL & ", 1017"
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("+") & Chr(34)
                    glbSQL = glbSQL & ", " & (0)
                    glbSQL = glbSQL & ")"
                    funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                    locSequencia = locSequencia + 1
                    glbSQL = "INSERT INTO BaseFormula ("
                    glbSQL = glbSQL & "cdFormula, "
                    glbSQL = glbSQL & "CdEtapa, "
                    glbSQL = glbSQL & "TpEtapa, "
                    glbSQL = glbSQL & "SqBaseFormula, "
                    glbSQL = glbSQL & "tpLancamento, "
                    glbSQL = glbSQL & "cdConteudo, "
                    glbSQL = glbSQL & "TpOperacao, "
                    glbSQL = glbSQL & "InMesReferencia) "
                    glbSQL = glbSQL & "VALUES ("
                    glbSQL = glbSQL & locFormula.Item("CdFormula").Value
                    glbSQL = glbSQL & ", " & (1 + 0)
                    glbSQL = glbSQL & ", " & (1 + 0)
                    glbSQL = glbSQL & ", " & locSequencia
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("VM") & Chr(34)
                    glbSQL = glbSQL & ", 1198"
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("+") & Chr(34)
                    glbSQL = glbSQL & ", " & (0)
                    glbSQL = glbSQL & ")"
                    funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                End If
            End If
            locTipoMedia.MoveNext()
        End While
        ' The per-row recordsets are closed only once, after the loop. Each iteration reassigns
        ' them through funCreateRecordsetEx.
        locTipoMedia.Close()
        locFormula.Close()
        locVerbaIncidencia.Close()
        locDadosFormula.Close()
    End Sub

    ''' <summary>
    ''' Main driver. Runs the full Verba/formula refresh inside a transaction and reports 15
    ''' progress steps, either as a sub-process of an existing progress window
    ''' (parExecuteInFrmWaitSubProcess) or by redesigning the window. Any exception inside the Try
    ''' is caught, supRollback is called and nothing is rethrown, so VersaoBanco.inAtualizouVerbas
    ''' stays 0. When PinCalculo is False, the main MDI form is unloaded at the end.
    ''' </summary>
    Public Sub AtualizaVerbas(ByVal PinCalculo As Boolean,
                              ByVal parMostraProcessamento As clsJanelaProgresso,
                              Optional parExecuteInFrmWaitSubProcess As Boolean = False)

        Dim locIncidencia As DAORecordset
        Dim locMedia As DAORecordset
        Dim locFormulaPrevidencia As DAORecordset
        Dim locBaseFormula As DAORecordset

        glbDtRef = LeDataReferencia()

        Try
            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.SetSubProcessMax(15)
                parMostraProcessamento.SetSubProcessMessage("Atualizando Verbas/Incidências/Fórmulas")
            Else
                parMostraProcessamento.Redesign("", False, frmWaitProgressType.wptSingle, "Atualizando Verbas/Incidências/Fórmulas", "", 15, 0)
            End If

            'Exclui verbas de reutilização que estiveram vinculadas
            ReutilizacaoVerbasLimpaProcesso()

            'Seta 0 ppara passar novamente pela rotina em caso de erro
            glbSQL = "Update VersaoBanco set inAtualizouVerbas = 0"
            ' Pairs with the update to -1 at the end of the Try. The flag only reaches -1 after
            ' every step, including the post-commit checks, has finished without throwing.
            funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
            glbSQL = "Select * from VersaoBanco"
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma)
            If Not glbSnapShot.EOF Then
                ' The stored nrVersao must equal the literal 5220100. On a mismatch a line is
                ' written to locFile and an exception is thrown. If VersaoBanco has no row, the
                ' check is skipped.
                If glbSnapShot.Item("nrVersao").Value <> 5220100 Then
                    VB6FileMethods.FilePrintLine6(locFile, "Versão do Programa (" & 5220100 & ") <> Versão do Sistema " & glbSnapShot.Item("nrVersao").Value)
                    Throw New Exception("Versão Do Programa (" & 5220100 & ") é diferente da Versão Do Sistema " & glbSnapShot.Item("nrVersao").Value & ".")
                End If
            End If
            glbSnapShot.Close()
            ' The highest sqCalculo before any change is kept as text in glbItemSelect. Later it
            ' is added to the sqCalculo of every Verba in the filtered ranges, moving them past
            ' all existing sequences. If Verba is empty, glbItemSelect keeps its previous value.
            glbSQL = "Select Max(sqCalculo) As MaiorSequencia from Verba"
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpWork)
            '** Guarda o número da maior sequencia para depois atualizar o número das verbas novas.

            If Not snpWork.EOF Then
                glbItemSelect = CStr(snpWork.Item("MaiorSequencia").Value)
            End If
            snpWork.Close()

            ' The ranges cover codes 581–592, 1000–3999 and 6000 upward, and the same filter is
            ' used for Verba and VerbaTipoProcesso. On the Access platform both captures read
            ' through glbDataBaseFilter instead of the company ODBC connection.
            glbSQL = "Select * from Verba where (cdVerba >= 581 and cdVerba <= 592)" &
                " or (cdVerba > 999 and cdVerba < 4000 )" &
                " or (cdVerba > 5999)"

            If glbPlataforma = ModGlobalEnum.glbPlataforma.plaACCESS Then
                funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDataBaseFilter, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpVerbaAnt)
            Else
                funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpVerbaAnt)
            End If

            ' Captured before the transaction. Its tpValor and flag columns are written back over
            ' IncidenciaCalculo once the intervening steps have run.
            glbSQL = "Select * from IncidenciaCalculo"
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpIncidenciaCalculo)

            glbSQL = "Select * from VerbaTipoProcesso" &
                " where (cdVerba >= 581 and cdVerba <= 592)" &
                " or (cdVerba > 999 and cdVerba < 4000 )" &
                " or (cdVerba > 5999) "

            If glbPlataforma = ModGlobalEnum.glbPlataforma.plaACCESS Then
                funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDataBaseFilter, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpVerbaTipoProcesso)
            Else
                funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpVerbaTipoProcesso)
            End If

            ' Everything up to supCommitTrans belongs to this transaction. Reorganizing Verba, the
            ' sequence check and the transport links run after the commit.
            supBeginTrans()

            'Remove algumas incidências do estado Bahia
            glbSQL = "Select * from VerbaIncidencia"
            ' Rows for incidences 3019 and 3132 are captured here, before
            ' Verba.AtualizaVerbaFormula. After that call they are deleted and reinserted from
            ' this capture, so the captured rows are what remain.
            glbSQL = glbSQL & " where cdIncidencia = 3019 or cdIncidencia = 3132"
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locIncidencia)

            glbSQL = "Select * from TipoMedia"
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locMedia)

            ' Formulas 1112, 1113 and 1163 and their base rows are captured now and rewritten by
            ' RestauraFormulaFundoPrevidencia just before the commit. Any change the regeneration
            ' steps make to these codes is therefore replaced by the captured rows.
            glbSQL = "Select * From Formula Where cdFormula in (1112,1113,1163) Order By cdFormula"
            funConsultaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC, locFormulaPrevidencia)

            glbSQL = "Select * From BaseFormula Where cdFormula in (1112,1113,1163) Order By CdFormula, CdEtapa, TpEtapa, SqBaseFormula"
            funConsultaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC, locBaseFormula)

            Verba.AtualizaVerbaFormula()

            glbSQL = "Delete * from VerbaIncidencia"
            glbSQL = glbSQL & " where (cdIncidencia = 3019 or cdIncidencia = 3132)"
            funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
            While Not locIncidencia.EOF
                glbSQL = "INSERT INTO VERBAINCIDENCIA ("
                glbSQL = glbSQL & "   cdVerba,"
                glbSQL = glbSQL & "   cdTipoMedia,"
                glbSQL = glbSQL & "   cdIncidencia,"
                glbSQL = glbSQL & "   inOperacao) Values ("
                glbSQL = glbSQL & locIncidencia.Item("cdVerba").Value & ","
                glbSQL = glbSQL & locIncidencia.Item("cdTipoMedia").Value & ","
                glbSQL = glbSQL & locIncidencia.Item("CdIncidencia").Value & ","
                ' Concatenating with "" turns a null inOperacao into an empty string, and single
                ' quotes are doubled before the value is embedded in the literal.
                glbSQL = glbSQL & "'" & (locIncidencia.Item("inOperacao").Value & "").Replace("'", "''") & "'"
                glbSQL = glbSQL & ")"
                funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                locIncidencia.MoveNext()
            End While
            locIncidencia.Close()

            'Atualiza os dados de tipo de DSR
            While Not locMedia.EOF
                ' Writes each captured inTipoDSR back onto its TipoMedia row, keyed by
                ' cdTipoMedia.
                glbSQL = "UPDATE TIPOMEDIA Set inTipoDSR = " & locMedia.Item("inTipoDSR").Value & " WHERE cdTipoMedia = " & locMedia.Item("cdTipoMedia").Value
                funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                locMedia.MoveNext()
            End While
            locMedia.Close()

            'Atualiza o conteúdo do intervalo faixo com 0 caso ela não tenho o intervalo 
            'mandando no programao que calcula o salário minimo.
            IncluiIntervaloFaixaZero(1001)
            ' Ensures bands 1001 and 1003 each start with a zero interval. See
            ' IncluiIntervaloFaixaZero for how existing intervals are shifted.
            IncluiIntervaloFaixaZero(1003)

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Atualizando Incidências Cadastradas")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Atualizando Incidências Cadastradas")
            End If

            While Not snpIncidenciaCalculo.EOF
                glbSQL = "update IncidenciaCalculo"
                ' Each flag is passed through Val so it is emitted as a number. Only
                ' inAvosProporcional13 and CdIncidencia get an explicit null check that maps null
                ' to 0.
                glbSQL = glbSQL & " set tpValor = " & Val(snpIncidenciaCalculo.Item("tpValor").Value)
                glbSQL = glbSQL & ", inGravaFicha = " & Val(snpIncidenciaCalculo.Item("inGravaFicha").Value)
                glbSQL = glbSQL & ", inRetificacao = " & Val(snpIncidenciaCalculo.Item("inRetificacao").Value)
                glbSQL = glbSQL & ", inValorPessoa = " & Val(snpIncidenciaCalculo.Item("inValorPessoa").Value)
                glbSQL = glbSQL & ", inRetificacaoMovtoCompl = " & Val(snpIncidenciaCalculo.Item("inRetificacaoMovtoCompl").Value)
                glbSQL = glbSQL & ", inAvosProporcional13 = " & Val(If(IsNull(snpIncidenciaCalculo.Item("inAvosProporcional13").Value), 0, snpIncidenciaCalculo.Item("inAvosProporcional13").Value))
                glbSQL = glbSQL & " where cdIncidencia = " & Val(If(IsNull(snpIncidenciaCalculo.Item("CdIncidencia").Value), 0, snpIncidenciaCalculo.Item("CdIncidencia").Value))
                funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                snpIncidenciaCalculo.MoveNext()
            End While
            snpIncidenciaCalculo.Close()

            glbSQL = "Select * from VerbaTipoProcesso" &
                " where (cdVerba >= 581 and cdVerba <= 592)" &
                " or (cdVerba > 999 and cdVerba < 4000 )" &
                " or (cdVerba > 5999) "
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpWork)
            ' For each current VerbaTipoProcesso row in the ranges, the pre-change copies are
            ' filtered to the same Verba/process pair and to the same Verba. A row is deleted only
            ' when its pair was absent before the update but its Verba existed, so pairs added
            ' during this run for pre-existing Verbas are removed.
            While Not snpWork.EOF
                snpVerbaTipoProcesso.Filter = " cdVerba = " & snpWork.Item("cdVerba").Value & " and cdTipoProcesso =" & snpWork.Item("cdTipoProcesso").Value
                ' Filter only takes effect in the recordset opened from it, so a new snapshot is
                ' opened for each row and closed at the end of the iteration.
                snpWork1 = snpVerbaTipoProcesso.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                snpVerbaAnt.Filter = "cdVerba =" & snpWork.Item("cdVerba").Value
                snpWork2 = snpVerbaAnt.OpenRecordset(Nothing, DAOEnums.RecordsetTypeEnum.dbOpenSnapshot)
                If snpWork1.EOF AndAlso Not snpWork2.EOF Then
                    glbSQL = "Delete from VerbaTipoProcesso"
                    glbSQL = glbSQL & " where cdTipoProcesso = " & snpWork.Item("cdTipoProcesso").Value
                    glbSQL = glbSQL & "   and cdVerba = " & snpWork.Item("cdVerba").Value
                    funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)

                End If

                snpVerbaTipoProcesso.MoveFirst()
                snpVerbaTipoProcesso.MoveLast(0)
                snpVerbaAnt.MoveFirst()
                snpVerbaAnt.MoveLast(0)
                snpWork2.Close()
                snpWork1.Close()
                snpWork.MoveNext()
            End While
            snpWork.Close()
            snpVerbaTipoProcesso.Close()
            ' Rewinds the captured Verba recordset, because the per-row filtering above
            ' repositioned it.
            snpVerbaAnt.MoveFirst()
            While Not snpVerbaAnt.EOF

                ' Only captured Verbas with cdNaturezaRubrica above 0 get their fields restored.
                ' TrataNulo with "V" prepares each nullable value, and fatorRubr goes through
                ' supConverteNumeroFormatoAmericano instead.
                If snpVerbaAnt.Item("cdNaturezaRubrica").Value > 0 Then
                    funExecutaSQLEx(String.Format("update Verba set 
                    cdNaturezaRubrica = {0}
                    ,codIncCP = {1}
                    ,codIncIRRF = {2}
                    ,codIncFGTS = {3}
                    ,codIncSind = {4}
                    ,fatorRubr = {5}
                    ,extDecisao = {6}
                    ,ID_PROCESSO_CP = {7}
                    ,ID_PROCESSO_IRRF = {8}
                    ,ID_PROCESSO_FGTS = {9}
                    ,ID_PROCESSO_CS = {10}
                    ,ID_PROCESSO_SUSPENSAO_CP = {11}
                    ,ID_PROCESSO_SUSPENSAO_IRRF = {12}
                    ,codIncCPRP = {13}
                    ,compoeTetoRemun = {14}
                    where cdVerba = {15}
",
                                                    snpVerbaAnt.Item("cdNaturezaRubrica").Value,
                                                    TrataNulo(snpVerbaAnt.Item("codIncCP").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("codIncIRRF").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("codIncFGTS").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("codIncSind").Value, "V"),
                                                    supConverteNumeroFormatoAmericano(snpVerbaAnt.Item("fatorRubr").Value),
                                                    TrataNulo(snpVerbaAnt.Item("extDecisao").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("ID_PROCESSO_CP").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("ID_PROCESSO_IRRF").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("ID_PROCESSO_FGTS").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("ID_PROCESSO_CS").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("ID_PROCESSO_SUSPENSAO_CP").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("ID_PROCESSO_SUSPENSAO_IRRF").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("codIncCPRP").Value, "V"),
                                                    TrataNulo(snpVerbaAnt.Item("compoeTetoRemun").Value, "V"),
                                                    snpVerbaAnt.Item("cdVerba").Value
                                                    ),
                                    gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                End If
                snpVerbaAnt.MoveNext()
            End While

            snpVerbaAnt.Close()

            glbSQL = "Select * from Verba" &
                " where (cdVerba >= 581 and cdVerba <= 592)" &
                " or (cdVerba > 999 and cdVerba < 4000 )" &
                " or (cdVerba > 5999)"
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpWork)
            While Not snpWork.EOF
                glbSQL = "UPDATE Verba SET "
                ' Shifts each filtered Verba's sequence by the maximum captured earlier. For
                ' example, with MaiorSequencia 850, a Verba at sqCalculo 12 becomes 862.
                glbSQL = glbSQL & "sqCalculo = " & snpWork.Item("SqCalculo").Value + Val(CStr(glbItemSelect))
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "CdVerba = " & snpWork.Item("cdVerba").Value
                funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)

                snpWork.MoveNext()
            End While
            snpWork.Close()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Excluindo Incidências Inválidas")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Excluindo Incidências Inválidas")
            End If

            ' Removes VerbaIncidencia rows whose Verba or IncidenciaCalculo no longer exists,
            ' before formulas are rebuilt from VerbaIncidencia.
            ExcluiVerbaIncidenciaInvalida()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Excluindo Fórmulas não Vinculadas")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Excluindo Fórmulas não Vinculadas")
            End If

            ' Drops formula 0 and formulas no Verba references, after the Verba edits above and
            ' before new formula codes are assigned.
            ExcluiFormulas()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Excluindo VerbaTipoProcesso Verba não Existente")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Excluindo VerbaTipoProcesso Verba não Existente")
            End If
            ExcluiVerbaTipoProcesso()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Excluindo VerbaTipoCalculo Verba não Existente")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Excluindo VerbaTipoCalculo Verba não Existente")
            End If
            ExcluiVerbaTipoCalculo()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Incluindo Fórmula Média")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Incluindo Fórmula Média")
            End If
            ' The counter is reset on every run, so media formulas get codes from 9001 upward, and
            ' incidence formulas continue from wherever the media pass stopped.
            locFormula = 9000
            IncluiFormulaMedia()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Atualizando Fórmula Média")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Atualizando Fórmula Média")
            End If

            ' Must follow IncluiFormulaMedia, which creates the Formula rows this step looks up
            ' through Verba.cdFormula.
            Atualiza_Formula_Media()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Incluindo Incidências")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Incluindo Incidências")
            End If

            ' Incidence 3242 is limited to Verbas with tpCategoria 'P'. The cleanup runs before
            ' IncluiFormulaIncidencia so the formulas built next do not include the removed rows.
            glbSQL = "Delete * FROM VerbaIncidencia"
            glbSQL = glbSQL & " Where cdIncidencia = 3242"
            glbSQL = glbSQL & " And cdVerba Not In("
            glbSQL = glbSQL & " SELECT cdVerba FROM Verba"
            glbSQL = glbSQL & " WHERE tpCategoria = 'P')"
            funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
            IncluiFormulaIncidencia()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Atualizando Fórmula Incidência")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Atualizando Fórmula Incidência")
            End If

            ' Replaces the compositions just written by Vincula_Formula, which use the numeric
            ' tpValor, with letter-coded tokens and media suffixes.
            Atualiza_Formula_Incidencia()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Atualizando Margem Real")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Atualizando Margem Real")
            End If

            Dim bllMargemReal As New clsMargemRealBLL
            ' If MontaFormulaMargemReal reports failure, the failure is logged to locFile and an
            ' exception is thrown with the BLL's own error text, which rolls back the transaction.
            If (Not bllMargemReal.MontaFormulaMargemReal()) Then
                VB6FileMethods.FilePrintLine6(locFile, "Atualizando Margem Real" & " - Data: " & Now)
                Throw New Exception(bllMargemReal.ObtemErro() & " Data: " & Now)
            End If

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Restaurando as fórmulas de Fundo de Previdência")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Restaurando as fórmulas de Fundo de Previdência")
            End If

            ' Runs last inside the transaction so the captured formulas overwrite anything the
            ' earlier steps did to them. The Boolean result is not checked.
            RestauraFormulaFundoPrevidencia(locFormulaPrevidencia, locBaseFormula)

            supCommitTrans()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Reorganizando a Tabela de Verbas")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Reorganizando a Tabela de Verbas")
            End If

            Dim bllReorganizaVerba As New clsReorganizaVerba()
            If (Not bllReorganizaVerba.ReorganizaVerba(True, True)) Then
                Throw New Exception("Erro ao reorganizar a tabela de verbas.")
            End If

            ' Cleared so that the check after VERBAEMLOOP_GPVERBA reacts only to a flag value set
            ' during that call.
            glbRelatorioCancelado = False

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
            Else
                parMostraProcessamento.IncrementProcess()
            End If

            ' An exception is thrown only when the sequence check returns True and
            ' glbRelatorioCancelado is also True.
            If (VERBAEMLOOP_GPVERBA(parMostraProcessamento, parExecuteInFrmWaitSubProcess, False) AndAlso
                glbRelatorioCancelado) Then
                Throw New Exception("Erro ao reorganizar a tabela de verbas.")
            End If

            'Atualiza nova verba de vale transporte
            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
                parMostraProcessamento.SetSubProcessMessage("Vinculando Verbas de Vale Transporte")
            Else
                parMostraProcessamento.IncrementProcess()
                parMostraProcessamento.SetProcessMessage("Vinculando Verbas de Vale Transporte")
            End If

            glbSQL = "Select cdVerba, cdVerbaDesconto, dsEmpresaTransp from EmpresaTransporte"
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpWork)
            While Not snpWork.EOF
                ' The transport company description is trimmed and cut to 50 characters before
                ' being passed with the Verba pair to VinculaVerbaVTF.
                modGPLIB.VinculaVerbaVTF(snpWork.Item("cdVerba").Value, snpWork.Item("cdVerbaDesconto").Value, Left(Trim(snpWork.Item("dsEmpresaTransp").Value), 50))
                snpWork.MoveNext()
            End While
            snpWork.Close()

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.IncrementSubProcess()
            Else
                parMostraProcessamento.IncrementProcess()
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' A non-empty SeqVerbas.txt in the company folder counts as a failed resequencing: the
            ' user is shown the message and the file, then an exception is raised and the success
            ' flags below are never written.
            If FileLen(RetornaDiretorioEmpresa() & "\SeqVerbas.txt") > 0 Then
                supSMsgBox("Resequencialização das verbas concluída SEM sucesso! Verifique o arquivo=> " & RetornaDiretorioEmpresa() & "\SeqVerbas.txt.", vbInformation + vbOKOnly)
                supVisualizacaoRelatorio(True, RetornaDiretorioEmpresa() & "\SeqVerbas.txt")
                Throw New Exception("Resequencialização das verbas concluída SEM sucesso")
            End If
            ' Success markers, written only after every earlier step has completed.
            glbSQL = "Update SegurancaVerba set inGravouOK = 'S'"
            funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
            glbSQL = "Update VersaoBanco set inAtualizouVerbas = -1"
            funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
            VB6Methods.DoEvents6()
            If Not PinCalculo Then
                VB6Methods.Unload6(mdiPrincipal)
            End If
        Catch objException As Exception
            ' Every failure in the Try ends here and is not rethrown, including those from steps
            ' after supCommitTrans.
            supRollback()
        End Try
    End Sub

    ''' <summary>
    ''' Rewrites each captured formula. For each Formula row, the current Formula and BaseFormula
    ''' rows for that code are deleted, the Formula is inserted with the captured values, and the
    ''' base recordset is scanned from the start to insert the rows with the same code. With no
    ''' captured formulas it returns True at once, and in every other path it also returns True.
    ''' </summary>
    Private Function RestauraFormulaFundoPrevidencia(snpFormula As DAORecordset, snpBaseFormula As DAORecordset) As Boolean
        Dim retornoOK As Boolean = False
        If snpFormula.EOF Then
            retornoOK = True
            Return retornoOK
        End If
        While Not snpFormula.EOF
            ' Deleting first avoids a key clash on the insert, whether or not the code exists in
            ' the current tables.
            funExecutaSQLEx("Delete From Formula Where cdFormula = " & snpFormula.Item("CdFormula").Value, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
            funExecutaSQLEx("Delete From BaseFormula Where cdFormula = " & snpFormula.Item("CdFormula").Value, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)

            funExecutaSQLEx("INSERT INTO Formula (" &
                                            "CdFormula," &
                                            "DsFormula," &
                                            "DsComposicaoFormula," &
                                           "nrEtapaBaseCalculo," &
                                           "nrEtapaComplemento," &
                                            "nrEtapaBaseCalculoR," &
                                            "nrEtapaComplementoR," &
                                            "inRetificacaoMovtoCompl," &
                                            "inRetificacaoMovto" &
                                            ") Values (" &
                                            snpFormula.Item("CdFormula").Value & "," &
                                            "'" & (snpFormula.Item("dsFormula").Value & "").Replace("'", "''") & "'," &
                                            "'" & (snpFormula.Item("dsComposicaoFormula").Value & "").Replace("'", "''") & "'," &
                                            snpFormula.Item("nrEtapaBaseCalculo").Value & "," &
                                            snpFormula.Item("nrEtapaComplemento").Value & "," &
                                            snpFormula.Item("nrEtapaBaseCalculoR").Value & "," &
                                            snpFormula.Item("nrEtapaComplementoR").Value & "," &
                                            snpFormula.Item("inRetificacaoMovtoCompl").Value & "," &
                                            snpFormula.Item("inRetificacaoMovto").Value &
                                            ")",
                     gldbcRetorno.gdbcRetornoNomal,
                     glbDatabaseEmpresaODBC)

            ' The base recordset is rewound for every formula, so it must support MoveFirst. Each
            ' formula triggers a full scan. With base rows for 1112 (three) and 1113 (two), the
            ' 1112 pass inserts three rows and the 1113 pass inserts two.
            snpBaseFormula.MoveFirst()

            While Not snpBaseFormula.EOF
                If snpBaseFormula.Item("CdFormula").Value = snpFormula.Item("CdFormula").Value Then
                    funExecutaSQLEx("INSERT INTO BaseFormula (" &
                                            "CdFormula," &
                                            "CdEtapa," &
                                            "TpEtapa," &
                                            "SqBaseFormula," &
                                            "TpLancamento," &
                                            "CdConteudo," &
                                            "TpOperacao," &
                                            "InMesReferencia" &
                                            ") Values (" &
                                            snpBaseFormula.Item("CdFormula").Value & "," &
                                            snpBaseFormula.Item("CdEtapa").Value & "," &
                                            snpBaseFormula.Item("TpEtapa").Value & "," &
                                            snpBaseFormula.Item("SqBaseFormula").Value & "," &
                                            "'" & (snpBaseFormula.Item("TpLancamento").Value & "").Replace("'", "''") & "'," &
                                            snpBaseFormula.Item("CdConteudo").Value & "," &
                                            "'" & (snpBaseFormula.Item("TpOperacao").Value & "").Replace("'", "''") & "'," &
                                            snpBaseFormula.Item("InMesReferencia").Value &
                                            ")",
                                    gldbcRetorno.gdbcRetornoNomal,
                                    glbDatabaseEmpresaODBC)
                End If
                snpBaseFormula.MoveNext()
            End While
            snpFormula.MoveNext()
        End While

        retornoOK = True
        Return retornoOK

    End Function

    ''' <summary>
    ''' Makes sure band PFaixa has interval 1 with VlFinalIntervalo 0. If it does not, every
    ''' interval is moved up one position and a zero interval is inserted at position 1. PFaixa is
    ''' untyped and is concatenated straight into the SQL.
    ''' </summary>
    Public Sub IncluiIntervaloFaixaZero(ByVal PFaixa)
        glbSQL = " select cdFaixa from IntervaloFaixa"
        glbSQL = glbSQL & " where cdFaixa = " & PFaixa
        glbSQL = glbSQL & " and SqIntervalo = 1"
        glbSQL = glbSQL & " and VlFinalIntervalo = 0"
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, snpWork)
        If snpWork.EOF Then
            'Se não existir um intervalo zero o programa deve criar este intervalo, deslocando
            'os intervalos existentes.
            glbSQL = "Select * from IntervaloFaixa"
            glbSQL = glbSQL & " where cdFaixa = " & PFaixa
            ' Descending order matters: with intervals 1, 2 and 3, the updates run 3→4, 2→3 and
            ' then 1→2, so no update targets a position that is still occupied.
            glbSQL = glbSQL & " order by SqIntervalo desc"
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma)
            While Not glbSnapShot.EOF
                glbSQL = "update IntervaloFaixa"
                glbSQL = glbSQL & " set SqIntervalo  =" & glbSnapShot.Item("sqIntervalo").Value + 1
                glbSQL = glbSQL & " where cdFaixa =" & glbSnapShot.Item("cdFaixa").Value
                glbSQL = glbSQL & " and SqIntervalo  =" & glbSnapShot.Item("sqIntervalo").Value
                funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()
            glbSQL = " INSERT INTO IntervaloFaixa  (CdFaixa,SqIntervalo,VlFinalIntervalo,PcIntervalo,VlIntervalo,TpOperacao)"
            ' The new first interval has zero end value, percentage and amount, and the "+"
            ' operation.
            glbSQL = glbSQL & " values (" & PFaixa & ",'1','0.00','0.00','0.00','+')"
            funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
        End If
        snpWork.Close()
    End Sub

    ''' <summary>
    ''' Removes formula 0 and its base rows, then every Formula and BaseFormula row whose code no
    ''' Verba references through cdFormula. The first delete is issued through funCreateRecordsetEx
    ''' with the dynamic type; the rest use funExecutaSQLEx.
    ''' </summary>
    Public Sub ExcluiFormulas()

        glbSQL = "Delete From Formula "
        glbSQL = glbSQL & " Where cdFormula = 0"
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma)

        glbSQL = "Delete From BaseFormula "
        glbSQL = glbSQL & " Where cdFormula = 0"
        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)

        glbSQL = "Delete FROM Formula "
        glbSQL = glbSQL & " WHERE cdFormula"
        glbSQL = glbSQL & " not in (select cdFormula from Verba)"
        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)

        glbSQL = "Delete FROM BaseFormula "
        glbSQL = glbSQL & " WHERE cdFormula"
        glbSQL = glbSQL & " not in (select cdFormula from Verba)"
        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Checks each VerbaIncidencia row with one query per row. The row is deleted if its Verba is
    ''' missing, or, when the Verba exists, if its incidence has no IncidenciaCalculo row. The same
    ''' recordset variable holds both lookups and is closed once per iteration.
    ''' </summary>
    Public Sub ExcluiVerbaIncidenciaInvalida()
        Dim locVerbaIncidencia As DAORecordset
        Dim locVerba As DAORecordset

        glbSQL = "select * from VerbaIncidencia"
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerbaIncidencia)
        While Not locVerbaIncidencia.EOF
            glbSQL = "select * from Verba"
            glbSQL = glbSQL & " where cdVerba =" & locVerbaIncidencia.Item("cdVerba").Value
            funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerba)
            If locVerba.EOF Then
                glbSQL = "Delete * from VerbaIncidencia where cdIncidencia =" & locVerbaIncidencia.Item("CdIncidencia").Value
                glbSQL = glbSQL & " and cdVerba =" & locVerbaIncidencia.Item("cdVerba").Value
                funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
            Else
                glbSQL = "select * from IncidenciaCalculo"
                glbSQL = glbSQL & " where cdIncidencia =" & locVerbaIncidencia.Item("CdIncidencia").Value
                funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerba)
                If locVerba.EOF Then
                    glbSQL = "Delete from VerbaIncidencia where cdIncidencia =" & locVerbaIncidencia.Item("CdIncidencia").Value
                    glbSQL = glbSQL & " and cdVerba =" & locVerbaIncidencia.Item("cdVerba").Value
                    funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
                End If
            End If
            locVerba.Close()
            locVerbaIncidencia.MoveNext()
        End While
        locVerbaIncidencia.Close()
    End Sub

    ''' <summary>
    ''' Deletes VerbaTipoCalculo rows whose Verba no longer exists.
    ''' </summary>
    Public Sub ExcluiVerbaTipoCalculo()

        glbSQL = "Delete FROM VerbaTipoCalculo"
        glbSQL = glbSQL & " WHERE cdVerba"
        glbSQL = glbSQL & " not in(select cdVerba from Verba)"
        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Deletes VerbaTipoProcesso rows whose Verba no longer exists.
    ''' </summary>
    Public Sub ExcluiVerbaTipoProcesso()
        glbSQL = "Delete FROM VerbaTipoProcesso"
        glbSQL = glbSQL & " WHERE cdVerba"
        glbSQL = glbSQL & " not in(select cdVerba from Verba)"
        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Gives each IncidenciaCalculo row a fresh formula code from the shared counter and links it
    ''' to the row's Verba through Vincula_Formula, passing tpValor as the token type.
    ''' </summary>
    Public Sub IncluiFormulaIncidencia()
        Dim locIncidencia As DAORecordset

        glbSQL = "Select * from IncidenciaCalculo"
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locIncidencia)
        While Not locIncidencia.EOF
            locFormula = locFormula + 1
            Vincula_Formula(locIncidencia.Item("cdVerba").Value, locIncidencia.Item("tpValor").Value, locIncidencia.Item("CdIncidencia").Value,
                        locIncidencia.Item("DsIncidencia").Value, locFormula)
            locIncidencia.MoveNext()
        End While
        locIncidencia.Close()
    End Sub

    ''' <summary>
    ''' The inner join keeps only TipoMedia rows whose cdVerbaMedia matches a Verba. Each matching
    ''' row takes the next counter value and is linked through VinculaFormulaMedia, with DsVerba as
    ''' the formula description.
    ''' </summary>
    Public Sub IncluiFormulaMedia()
        Dim locMedia As DAORecordset

        glbSQL = "Select *  from TipoMedia, Verba"
        glbSQL = glbSQL & " where Verba.cdVerba = TipoMedia.cdVerbaMedia"
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locMedia)
        While Not locMedia.EOF
            locFormula = locFormula + 1
            VinculaFormulaMedia(locMedia.Item("cdVerbaMedia").Value, locMedia.Item("cdTipoMedia").Value, locMedia.Item("DsVerba").Value, locFormula)
            locMedia.MoveNext()
        End While
        locMedia.Close()
    End Sub

    Public Sub ReutilizacaoVerbasLimpaProcesso()
        ' Alterado o nome das verbas de reutilização 1307,1308,1312,1324,1325,1326,1327,1328,1332,1335,1336,1363,1364 do
        ' programa e serão apagadas de qualquer processo.
        glbSQL = "Select * from Verba where cdVerba = 1307"
        ' Each of the listed Verbas is handled the same way: its VerbaTipoProcesso rows are
        ' deleted only when the Verba exists and its DsVerba exactly matches the expected text.
        ' Any failed query exits the sub immediately, skipping the remaining codes.
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Aberto) Adq.Mês FGTS" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1307"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1308"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Aberto) Adq.Mês INSS" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1308"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1312"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Aberto) Perd.Ant." Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1312"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1324"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Fechado) Adq.Ant.FGTS" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1324"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1325"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Fechado) Adq.Ant.INSS" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1325"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1326"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Fechado) Adq.Mês" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1326"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1327"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Fechado) Adq.Mês FGTS" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1327"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1328"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Fechado) Adq.Mês INSS" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1328"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1332"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Fechado) Perd.Ant." Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1332"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1335"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Fechado) Perd.Mês" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1335"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1336"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.Fer.(Fechado) Goz.Mês FGTS" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1336"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1363"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.13S Sdo Atual INSS" Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1363"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
        glbSQL = "Select * from Verba where cdVerba = 1364"
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Sub
        End If
        If Not glbSnapShot.EOF Then
            If glbSnapShot.Item("DsVerba").Value = "Prov.13S Sdo Ant." Then
                glbSQL = "Delete * from VerbaTipoProcesso"
                glbSQL = glbSQL & " where cdVerba = 1364"
                If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryDynamic, glbPlataforma) Then
                    Exit Sub
                End If
            End If
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Returns 0 when PcdVerba is not the destination of a VinculoEmpregaticioVerba link from
    ''' origin 2200, or when the query fails. Assigning True to the Short result stores -1, so a
    ''' match yields -1.
    ''' </summary>
    Public Function VerbaDestino2200(ByVal PcdVerba As Short) As Short

        VerbaDestino2200 = 0
        glbSQL = "SELECT * From VinculoEmpregaticioVerba"
        glbSQL = glbSQL & " Where cdverbaOrigem = 2200"
        glbSQL = glbSQL & " and cdverbaDestino =" & PcdVerba
        If Not supCreateRecordset(glbSQL, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            VerbaDestino2200 = True
        End If
        glbSnapShot.Close()
    End Function

    ''' <summary>
    ''' Checks calculation order. A Verba whose formula references another Verba through a VM, VB,
    ''' VI, QI, QM, CP or CN base row with InMesReferencia 0 should not have a lower SqCalculo than
    ''' that Verba. The first violation, or the first positive reference to a missing Verba, stops
    ''' both loops and makes the function return True. Missing codes get placeholder Verba rows. A
    ''' failed query sets glbRelatorioCancelado and returns False.
    ''' </summary>
    Public Function VERBAEMLOOP_GPVERBA(parMostraProcessamento As clsJanelaProgresso,
                               Optional parExecuteInFrmWaitSubProcess As Boolean = False,
                               Optional parForceExecuteInFrmWaitProcess As Boolean = False) As Boolean
        Dim incre As Short
        Dim status As Boolean
        Dim snpVerba As DAORecordset
        Dim locBaseFormula As DAORecordset
        Dim snpVerbaCalculada As DAORecordset
        ' Index 0 is a placeholder; recorded codes start at index 1, which is why both loops over
        ' this array begin at 1.
        Dim locDesordem(0) As Short
        Dim locUBound As Short
        Dim locNovoIncremento As Short
        Dim locGerouDados As Boolean

        Try

            If parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.SetSubProcessMessage("Verificando a Sequência de Cálculo")
            Else
                If parForceExecuteInFrmWaitProcess Then
                    parMostraProcessamento.Redesign("Verificando a Sequência de Cálculo", False, frmWaitProgressType.wptSingle, "", "", 0, 0)
                Else
                    parMostraProcessamento.Redesign("", False, frmWaitProgressType.wptWithSubProcess, "Verificando a sequência das Verbas", "Verificando a Sequência de Cálculo", 0, 0)
                End If
            End If

            If Not supConsultaSQL("Select * from verba", gldbcRetorno.gdbcEfetuaRollBack, glbDatabaseEmpresaODBC, snpVerba) Then
                glbRelatorioCancelado = True
                VERBAEMLOOP_GPVERBA = False
                Exit Function
            End If

            If Not parExecuteInFrmWaitSubProcess Then
                If parForceExecuteInFrmWaitProcess Then
                    ' RecordCount sizes the progress bar for the Verba loop below.
                    parMostraProcessamento.SetProcessMax(snpVerba.RecordCount)
                Else
                    parMostraProcessamento.SetSubProcessMax(snpVerba.RecordCount)
                End If
            End If

            locGerouDados = False

            While Not snpVerba.EOF
                If parForceExecuteInFrmWaitProcess Then
                    parMostraProcessamento.SetProcessMessage($"Verba {snpVerba.Item("cdVerba").Value}")
                Else
                    parMostraProcessamento.SetSubProcessMessage($"Verificando a Sequência de Cálculo da verba {snpVerba.Item("cdVerba").Value}")
                End If

                status = supConsultaSQL("SELECT cdConteudo FROM BaseFormula" &
                                         " WHERE (BaseFormula.tpLancamento = 'VM'" &
                                         " or BaseFormula.tpLancamento = 'VB'" &
                                         " or BaseFormula.tpLancamento = 'VI'" &
                                         " or BaseFormula.tpLancamento = 'QI'" &
                                         " or BaseFormula.tpLancamento = 'QM'" &
                                         " or BaseFormula.tpLancamento = 'CP'" &
                                         " or BaseFormula.tpLancamento = 'CN')" &
                                         " and inMesReferencia = 0" &
                                         " and BaseFormula.cdFormula = " & snpVerba.Item("CdFormula").Value,
                                         gldbcRetorno.gdbcEfetuaRollBack, glbDatabaseEmpresaODBC, locBaseFormula)

                If Not status Then
                    glbRelatorioCancelado = True
                    VERBAEMLOOP_GPVERBA = False
                    Exit Function
                End If

                While Not locBaseFormula.EOF
                    status = supConsultaSQL("Select * from Verba where cdVerba = " & locBaseFormula.Item("CdConteudo").Value,
                                             gldbcRetorno.gdbcEfetuaRollBack, glbDatabaseEmpresaODBC, snpVerbaCalculada)

                    If Not status Then
                        glbRelatorioCancelado = True
                        VERBAEMLOOP_GPVERBA = False
                        Exit Function
                    End If

                    If Not snpVerbaCalculada.EOF Then
                        ' For example, Verba 100 with SqCalculo 5 referencing Verba 200 with
                        ' SqCalculo 8 is flagged, because 5 < 8.
                        If snpVerba.Item("SqCalculo").Value < snpVerbaCalculada.Item("SqCalculo").Value Then
                            locGerouDados = True
                        End If
                    Else
                        ' glbParametro is reused as a "not yet recorded" flag. It is cleared if
                        ' the referenced code is already in locDesordem, so each code is stored
                        ' once.
                        glbParametro = True
                        locUBound = VB6ArrayMethods.UBound6(locDesordem, 1)

                        For incre = 1 To locUBound

                            If locDesordem(incre) = locBaseFormula.Item("CdConteudo").Value Then
                                glbParametro = False
                            End If

                        Next incre

                        ' References to code 0 or below are ignored. Because both loops stop as
                        ' soon as locGerouDados is set, at most one code is appended per call.
                        If locBaseFormula.Item("CdConteudo").Value > 0 Then
                            If CBool(glbParametro) Then
                                ReDim Preserve locDesordem(VB6ArrayMethods.UBound6(locDesordem, 1) + 1)
                                locDesordem(VB6ArrayMethods.UBound6(locDesordem, 1)) = locBaseFormula.Item("CdConteudo").Value
                            End If

                            locGerouDados = True
                        End If
                    End If

                    snpVerbaCalculada.Close()

                    If locGerouDados Then
                        Exit While
                    End If

                    locBaseFormula.MoveNext()
                End While

                locBaseFormula.Close()

                If locGerouDados Then
                    Exit While
                End If

                snpVerba.MoveNext()

                If Not parExecuteInFrmWaitSubProcess Then
                    If parForceExecuteInFrmWaitProcess Then
                        parMostraProcessamento.IncrementProcess()
                    Else
                        parMostraProcessamento.IncrementSubProcess()
                    End If
                End If
            End While

            snpVerba.Close()

            status = supConsultaSQL("Select max(SqCalculo) as MaiorSequencia from Verba",
                                     gldbcRetorno.gdbcEfetuaRollBack, glbDatabaseEmpresaODBC, glbSnapShot)

            If Not status Then
                glbRelatorioCancelado = True
                VERBAEMLOOP_GPVERBA = False
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                locNovoIncremento = glbSnapShot.Item("MaiorSequencia").Value
            End If

            glbSnapShot.Close()

            ' Each recorded missing code becomes a placeholder Verba with the next sequence after
            ' the current maximum. For example, code 4500 with maximum 900 is inserted with
            ' SqCalculo 901, formula 0 and sqCategoria 4.
            For incre = 1 To VB6ArrayMethods.UBound6(locDesordem, 1)
                locNovoIncremento = locNovoIncremento + 1
                status = supExecutaSQL("INSERT INTO Verba " &
                                        "(CdVerba, SqCalculo, DsVerba, DsAbreviada, TpVerba, TpCategoria, TpReferencia, CdFormula, InAlterouSequencia, sqCategoria) " &
                                        "VALUES (" & locDesordem(incre) & ", " & locNovoIncremento & ", " & "'Verba Criada pela Atualiz.Versão', " & "'******', " & "'F', " & "'F', " & "'V', " & 0 & ", " & "' '" & ", " & 4 & ")",
                                         gldbcRetorno.gdbcEfetuaRollBack, glbDatabaseEmpresaODBC)

                If Not status Then
                    glbRelatorioCancelado = True
                    VERBAEMLOOP_GPVERBA = False
                    Exit Function
                End If
            Next

            VERBAEMLOOP_GPVERBA = locGerouDados
        Finally
            ' Resets the progress window after every exit path, except in sub-process mode, where
            ' the caller owns the window layout.
            If Not parExecuteInFrmWaitSubProcess Then
                parMostraProcessamento.Redesign("", False, frmWaitProgressType.wptSingle, "", "", 0, 0)
            End If
        End Try
    End Function


    ''' <summary>
    ''' Links Verba PVerba to formula PFormula, inserts or updates the Formula row, and rebuilds its
    ''' BaseFormula rows from the VerbaIncidencia rows of PIncidencia. New formulas get
    ''' nrEtapaBaseCalculo 0 and nrEtapaComplemento -1. All parameters are untyped and concatenated
    ''' directly into SQL.
    ''' </summary>
    Public Sub Vincula_Formula(ByVal PVerba, ByVal PTipo, ByVal PIncidencia, ByVal PDescricao, ByVal PFormula)
        Dim locVerbaIncidencia As DAORecordset
        Dim locComposicao As String = ""
        glbSQL = "UPDATE Verba SET "
        glbSQL = glbSQL & "cdFormula = " & PFormula
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & "CdVerba = " & PVerba
        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
        glbSQL = "SELECT * from Formula where cdFormula = " & PFormula
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerbaIncidencia)

        ' The recordset variable first checks whether the Formula row exists, then is reused for
        ' the incidence rows in either branch.
        If locVerbaIncidencia.EOF Then
            glbSQL = "INSERT INTO Formula ("
            glbSQL = glbSQL & "cdFormula, "
            glbSQL = glbSQL & "DsFormula, "
            glbSQL = glbSQL & "nrEtapaBaseCalculo, "
            glbSQL = glbSQL & "nrEtapaComplemento, "
            glbSQL = glbSQL & "dsComposicaoFormula) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & PFormula
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(PDescricao) & Chr(34)
            glbSQL = glbSQL & ", " & (0)
            glbSQL = glbSQL & ", " & (-1)
            locComposicao = ""
            locComposicao = locComposicao & "& "
            locString = "SELECT * from VerbaIncidencia where cdIncidencia = " & PIncidencia
            funCreateRecordsetEx(locString, gldbcRetorno.gdbcEfetuaRollBack, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerbaIncidencia)
            While Not locVerbaIncidencia.EOF
                ' PTipo is concatenated as it arrives, so tpValor 0, operator "+" and cdVerba 7
                ' give "+0000700 ". Atualiza_Formula_Incidencia later replaces this with letter
                ' codes.
                locComposicao = locComposicao & locVerbaIncidencia.Item("inOperacao").Value & PTipo & VB6Methods.Format6(locVerbaIncidencia.Item("cdVerba").Value, "0000", 0, 0) & "00 "
                locVerbaIncidencia.MoveNext()
            End While
            locVerbaIncidencia.Close()
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(locComposicao) & " # ") & Chr(34)
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE Formula SET "
            ' Setting cdFormula to its own value leaves the key unchanged; the update only
            ' refreshes the description, the two step numbers and the composition.
            glbSQL = glbSQL & "cdFormula = " & PFormula
            glbSQL = glbSQL & ", " & "DsFormula = " & Chr(34) & supDuplicaAspas(PDescricao) & Chr(34)
            glbSQL = glbSQL & ", " & "nrEtapaBaseCalculo = " & 0
            glbSQL = glbSQL & ", " & "nrEtapaComplemento = " & -1
            locComposicao = ""
            locComposicao = locComposicao & "& "
            locString = "SELECT * from VerbaIncidencia where cdIncidencia = " & PIncidencia
            funCreateRecordsetEx(locString, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerbaIncidencia)
            While Not locVerbaIncidencia.EOF
                locComposicao = locComposicao & locVerbaIncidencia.Item("inOperacao").Value & PTipo & VB6Methods.Format6(locVerbaIncidencia.Item("cdVerba").Value, "0000", 0, 0) & "00 "
                locVerbaIncidencia.MoveNext()
            End While
            locVerbaIncidencia.Close()
            glbSQL = glbSQL & ", " & "dsComposicaoFormula = " & Chr(34) & supDuplicaAspas(Trim(locComposicao) & " # ") & Chr(34)
            glbSQL = glbSQL & " WHERE " & "cdFormula =" & PFormula
        End If
        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("Delete from BaseFormula where cdFormula = " & PFormula, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
        glbSQL = "SELECT * from VerbaIncidencia where cdIncidencia = " & PIncidencia
        ' Runs locString, which both branches above set to the same VerbaIncidencia query as
        ' glbSQL here, so the base rows come from the same incidence rows as the composition.
        funCreateRecordsetEx(locString, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locVerbaIncidencia)
        Dim nrConteudo As Short = 0
        While Not locVerbaIncidencia.EOF
            nrConteudo = nrConteudo + 1
            glbSQL = "INSERT INTO BaseFormula ("
            glbSQL = glbSQL & "cdFormula, "
            glbSQL = glbSQL & "CdEtapa, "
            glbSQL = glbSQL & "TpEtapa, "
            glbSQL = glbSQL & "SqBaseFormula, "
            glbSQL = glbSQL & "tpLancamento, "
            glbSQL = glbSQL & "cdConteudo, "
            glbSQL = glbSQL & "TpOperacao, "
            glbSQL = glbSQL & "InMesReferencia) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & PFormula
            glbSQL = glbSQL & ", " & (1 + 0)
            glbSQL = glbSQL & ", " & (1 + 0)
            glbSQL = glbSQL & ", " & nrConteudo
            ' PTipo 1 gives VI; every other value gives VM, the same mapping
            ' Atualiza_Formula_Incidencia uses for base rows.
            If PTipo = 1 Then
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("VI") & Chr(34)
            Else
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("VM") & Chr(34)
            End If
            glbSQL = glbSQL & ", " & locVerbaIncidencia.Item("cdVerba").Value
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(locVerbaIncidencia.Item("inOperacao").Value) & Chr(34)
            glbSQL = glbSQL & ", " & (0)
            glbSQL = glbSQL & ")"
            funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
            locVerbaIncidencia.MoveNext()
        End While
        locVerbaIncidencia.Close()
    End Sub

    ''' <summary>
    ''' Media counterpart of Vincula_Formula. It points Verba PVerba at PFormula, inserts or updates
    ''' the Formula with one "+ VM####00" token per TipoMediaIncidencia row of PMedia, and rebuilds
    ''' BaseFormula as VM rows with "+". The fixed 1017 and 1198 entries are not added here;
    ''' Atualiza_Formula_Media adds them afterwards.
    ''' </summary>
    Public Sub VinculaFormulaMedia(ByVal PVerba, ByVal PMedia, ByVal PDescricao, ByVal PFormula)
        Dim locDevolve As DAORecordset
        Dim locComposicao As String
        Dim locContadorBase As Short
        locComposicao = ""
        glbSQL = "UPDATE Verba SET "
        glbSQL = glbSQL & "cdFormula = " & PFormula
        glbSQL = glbSQL & " WHERE "
        glbSQL = glbSQL & "CdVerba = " & PVerba
        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
        glbSQL = "SELECT * from Formula where cdFormula = " & PFormula
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locDevolve)
        ' When the Formula row is missing, the same recordset variable is reused for the
        ' TipoMediaIncidencia query that builds the composition.
        If locDevolve.EOF Then
            glbSQL = "INSERT INTO Formula ("
            glbSQL = glbSQL & "cdFormula, "
            glbSQL = glbSQL & "DsFormula, "
            glbSQL = glbSQL & "nrEtapaBaseCalculo, "
            glbSQL = glbSQL & "nrEtapaComplemento, "
            glbSQL = glbSQL & "dsComposicaoFormula) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & PFormula
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(PDescricao) & Chr(34)
            glbSQL = glbSQL & ", " & (0)
            glbSQL = glbSQL & ", " & (-1)
            locComposicao = ""
            locComposicao = locComposicao & "& "
            locString = "SELECT cdVerba from TipoMediaIncidencia where cdTipoMedia = " & PMedia
            funCreateRecordsetEx(locString, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locDevolve)
            While Not locDevolve.EOF
                ' For example, incidence Verba 25 appends "+ VM002500 ". Unlike
                ' Atualiza_Formula_Media, this query has no ORDER BY, so token order follows
                ' whatever order the database returns.
                locComposicao = locComposicao & "+ VM" & VB6Methods.Format6(locDevolve.Item("cdVerba").Value, "0000", 0, 0) & "00 "
                locDevolve.MoveNext()
            End While
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Trim(locComposicao) & " # ") & Chr(34)
            glbSQL = glbSQL & ")"
        Else
            glbSQL = "UPDATE Formula SET "
            glbSQL = glbSQL & "cdFormula = " & PFormula
            glbSQL = glbSQL & ", " & "DsFormula = " & Chr(34) & supDuplicaAspas(PDescricao) & Chr(34)
            glbSQL = glbSQL & ", " & "nrEtapaBaseCalculo = " & 0
            glbSQL = glbSQL & ", " & "nrEtapaComplemento = " & -1
            locComposicao = ""
            locComposicao = locComposicao & "& "
            locString = "SELECT cdVerba from TipoMediaIncidencia where cdTipoMedia = " & PMedia
            funCreateRecordsetEx(locString, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locDevolve)
            While Not locDevolve.EOF
                locComposicao = locComposicao & "+ VM" & VB6Methods.Format6(locDevolve.Item("cdVerba").Value, "0000", 0, 0) & "00 "
                locDevolve.MoveNext()
            End While
            glbSQL = glbSQL & ", " & "dsComposicaoFormula = " & Chr(34) & supDuplicaAspas(Trim(locComposicao) & " # ") & Chr(34)
            glbSQL = glbSQL & " WHERE "
            glbSQL = glbSQL & "CdFormula = " & PFormula
        End If
        funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("Delete from BaseFormula where cdFormula = " & PFormula, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
        glbSQL = "SELECT cdVerba from TipoMediaIncidencia where cdTipoMedia = " & PMedia
        ' Queried again because the composition loop has already read the earlier recordset to
        ' EOF. locContadorBase numbers the base rows from 1.
        funCreateRecordsetEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, gqryTipoRecordsetConst.gqryForwardOnly, glbPlataforma, locDevolve)
        locContadorBase = 0
        While Not locDevolve.EOF
            locContadorBase = locContadorBase + 1
            glbSQL = "INSERT INTO BaseFormula ("
            glbSQL = glbSQL & "cdFormula, "
            glbSQL = glbSQL & "CdEtapa, "
            glbSQL = glbSQL & "TpEtapa, "
            glbSQL = glbSQL & "SqBaseFormula, "
            glbSQL = glbSQL & "tpLancamento, "
            glbSQL = glbSQL & "cdConteudo, "
            glbSQL = glbSQL & "TpOperacao, "
            glbSQL = glbSQL & "InMesReferencia) "
            glbSQL = glbSQL & "VALUES ("
            glbSQL = glbSQL & PFormula
            glbSQL = glbSQL & ", " & (1 + 0)
            glbSQL = glbSQL & ", " & (1 + 0)
            glbSQL = glbSQL & ", " & locContadorBase
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("VM") & Chr(34)
            glbSQL = glbSQL & ", " & locDevolve.Item("cdVerba").Value
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("+") & Chr(34)
            glbSQL = glbSQL & ", " & (0)
            glbSQL = glbSQL & ")"
            funExecutaSQLEx(glbSQL, gldbcRetorno.gdbcRetornoNomal, glbDatabaseEmpresaODBC)
            locDevolve.MoveNext()
        End While
        locDevolve.Close()
    End Sub

End Module
