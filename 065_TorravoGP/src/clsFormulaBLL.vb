' Manages one formula record and, before saving it, checks that the verbas using it can still be
' put in a valid calculation order. The field properties and navigation methods read and write the
' current row of glfDados, which Obtem fills from clsFormulaDAL. Grava validates the code, asks
' clsVerbaBLL for the verbas tied to the formula and runs Verifica_Loop_Formula for each one. That
' check loads every verba into arrayVerbaSequencia and walks a worklist in locVerbaPendente,
' raising sequence numbers so that each verba comes after the verbas its composition references;
' it reports a cycle when a verba has to move a second time. Only when no cycle is found does
' Grava save the formula, rebuild its base rows through clsBaseFormulaBLL and, if any sequence
' moved, write the new sequences back.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds the current formula row plus the working arrays for the sequence check; the arrays are
''' rebuilt on each Verifica_Loop_Formula call, so they describe only the last check that ran.
''' </summary>
Public Class clsFormulaBLL
    ''' <summary>
    ''' Created with the instance; Obtem, Inicializa and Grava send formula reads and writes through
    ''' it and copy its error text on failure.
    ''' </summary>
    Dim glfFormulaDAL As New clsFormulaDAL
    ''' <summary>
    ''' Created in Class_Initialize_VB6; GravaBaseFormula uses it to clear and rewrite the base rows
    ''' of the current formula.
    ''' </summary>
    Dim glfBaseFormulaBLL As clsBaseFormulaBLL
    ''' <summary>
    ''' Created in Class_Initialize_VB6; it supplies the verbas that use a formula, the highest
    ''' verba code and the verba/formula list, and it stores new calculation sequences.
    ''' </summary>
    Dim glfVerbaBLL As clsVerbaBLL
    ''' <summary>
    ''' Current formula record set; Inicializa and Obtem replace it, and every field property and
    ''' navigation method acts on its current row.
    ''' </summary>
    Dim glfDados As New clsContainer
    ''' <summary>
    ''' Report lines that MontaCritica builds and ImprimeCritica writes out; it stays Nothing until
    ''' the first MontaCritica call.
    ''' </summary>
    Dim glfCritica() As Critica
    ''' <summary>
    ''' 1-based copy of every verba, loaded by CarregaVerba; element 0 is never filled, so a lookup
    ''' through pointer 0 lands on an empty entry with sequence 0.
    ''' </summary>
    Dim arrayVerbaSequencia() As VerbaSequencia_Private
    ''' <summary>
    ''' Indexed directly by verba code, from 0 up to the highest code, and holds that verba's
    ''' position in arrayVerbaSequencia; codes that were not loaded keep position 0.
    ''' </summary>
    Dim arrayVerbaApontador() As VerbaApontador_Private
    ''' <summary>
    ''' Worklist for the sequence check: element 0 is a sentinel that is already processed, and
    ''' later entries are verbas whose sequence still has to be checked, in processing order.
    ''' </summary>
    Dim locVerbaPendente() As VerbaPendente

    ''' <summary>
    ''' An empty string means no error; TemErro tests exactly that.
    ''' </summary>
    Dim glfErro As String = ""
    ''' <summary>
    ''' Reset at the start of each Verifica_Loop_Formula call and set by
    ''' Sequencia_Verba_Pendente_Work whenever a sequence number moves.
    ''' </summary>
    Dim glfDeveAtualizarSequenciaCalculoVerba As Boolean

    Public ReadOnly Property EOF() As Boolean
        Get
            EOF = glfDados.EOF
        End Get
    End Property

    ''' <summary>
    ''' Changing Index moves the current row that all field properties read and write.
    ''' </summary>
    Public Property Index() As Integer
        Get
            Index = glfDados.Index
        End Get
        Set(ByVal vNewValue As Integer)
            glfDados.Index = vNewValue
        End Set
    End Property

    Public ReadOnly Property Count() As Integer
        Get
            Count = glfDados.Count
        End Get
    End Property

    Public Sub MoveFirst()
        glfDados.MoveFirst()
    End Sub

    Public Sub MoveLast()
        glfDados.MoveLast()
    End Sub

    Public Sub MoveNext()
        glfDados.MoveNext()
    End Sub

    Public Sub MovePrevious()
        glfDados.MovePrevious()
    End Sub


    ''' <summary>
    ''' Field properties read and write by column name on the current row of glfDados. The Short
    ''' ones narrow an integer value, and under Option Strict Off that narrowing overflows at
    ''' runtime when the value is outside the Short range.
    ''' </summary>
    Public Property nrEtapaBaseCalculoR() As Short
        Get
            nrEtapaBaseCalculoR = glfDados.FieldByName("nrEtapaBaseCalculoR").AsInteger()
        End Get
        Set(ByVal vNewValue As Short)
            glfDados.FieldByName("nrEtapaBaseCalculoR").AsInteger() = vNewValue
        End Set
    End Property


    Public Property nrEtapaComplementoR() As Short
        Get
            nrEtapaComplementoR = glfDados.FieldByName("nrEtapaComplementoR").AsInteger()
        End Get
        Set(ByVal vNewValue As Short)
            glfDados.FieldByName("nrEtapaComplementoR").AsInteger() = vNewValue
        End Set
    End Property


    Public Property CdFormula() As Short
        Get
            CdFormula = glfDados.FieldByName("CdFormula").AsInteger()
        End Get
        Set(ByVal vNewValue As Short)
            glfDados.FieldByName("CdFormula").AsInteger() = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' MontaCritica also reads this value for the report title.
    ''' </summary>
    Public Property dsFormula() As String
        Get
            dsFormula = glfDados.FieldByName("DsFormula").AsString
        End Get
        Set(ByVal vNewValue As String)
            glfDados.FieldByName("DsFormula").AsString() = vNewValue
        End Set
    End Property


    ''' <summary>
    ''' GravaBaseFormula and the sequence check both parse this composition text; the value "&amp;
    ''' #" is handled everywhere as a composition with no terms.
    ''' </summary>
    Public Property dsComposicaoFormula() As String
        Get
            dsComposicaoFormula = glfDados.FieldByName("DsComposicaoFormula").AsString
        End Get
        Set(ByVal vNewValue As String)
            glfDados.FieldByName("DsComposicaoFormula").AsString() = vNewValue
        End Set
    End Property


    Public Property nrEtapaBaseCalculo() As Short
        Get
            nrEtapaBaseCalculo = glfDados.FieldByName("nrEtapaBaseCalculo").AsInteger()
        End Get
        Set(ByVal vNewValue As Short)
            glfDados.FieldByName("nrEtapaBaseCalculo").AsInteger() = vNewValue
        End Set
    End Property


    Public Property nrEtapaComplemento() As Short
        Get
            nrEtapaComplemento = glfDados.FieldByName("nrEtapaComplemento").AsInteger()
        End Get
        Set(ByVal vNewValue As Short)
            glfDados.FieldByName("nrEtapaComplemento").AsInteger() = vNewValue
        End Set
    End Property

    Public Property inRetificacaoMovtoCompl() As Integer
        Get
            inRetificacaoMovtoCompl = glfDados.FieldByName("inRetificacaoMovtoCompl").AsInteger
        End Get
        Set(ByVal vNewValue As Integer)
            glfDados.FieldByName("inRetificacaoMovtoCompl").AsInteger = vNewValue
        End Set
    End Property

    Public Property inRetificacaoMovto() As Integer
        Get
            inRetificacaoMovto = glfDados.FieldByName("inRetificacaoMovto").AsInteger
        End Get
        Set(ByVal vNewValue As Integer)
            glfDados.FieldByName("inRetificacaoMovto").AsInteger = vNewValue
        End Set
    End Property

    Public Function TemErro() As Boolean
        TemErro = glfErro <> ""
    End Function

    Public Function ObtemErro() As String
        ObtemErro = glfErro
    End Function

    ''' <summary>
    ''' Meaningful after Verifica_Loop_Formula or Grava; it reports whether the last check moved any
    ''' sequence number.
    ''' </summary>
    Public Function DeveAtualizarSequenciaCalculoVerba() As Boolean
        Return glfDeveAtualizarSequenciaCalculoVerba
    End Function

    ''' <summary>
    ''' Writes the SqCalculo of every loaded verba back through glfVerbaBLL in array order, whether
    ''' it changed or not; the first failure stops the loop and leaves the verba layer's error in
    ''' glfErro.
    ''' </summary>
    Private Function AtualizaSequenciaCalculoVerba() As Boolean
        Dim bRetorno As Boolean = False

        ' Starts at 1 because element 0 of arrayVerbaSequencia is never loaded.
        For i As Int16 = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If Not glfVerbaBLL.AtualizaSequenciaCalculo(arrayVerbaSequencia(i).CdVerba, arrayVerbaSequencia(i).SqCalculo) Then
                glfErro = glfVerbaBLL.ObtemErro()
                bRetorno = False
                Return bRetorno
            End If
        Next

        bRetorno = True
        Return bRetorno

    End Function

    ''' <summary>
    ''' Replaces glfDados with the DAL result for the code. A DAL error and an empty result both
    ''' return False, the empty case with a message that names the code; in both cases the previous
    ''' record set is already gone.
    ''' </summary>
    Public Function Obtem(ByVal parcdFormula As Short) As Boolean
        Obtem = False
        glfDados = glfFormulaDAL.Obtem(parcdFormula)

        If glfFormulaDAL.TemErro() Then
            glfErro = glfFormulaDAL.ObtemErro()
            Obtem = False
        Else
            If glfDados.EOF Then
                glfErro = "Fórmula " & parcdFormula & " não cadastrada."
                Obtem = False
            Else
                Obtem = True
            End If
        End If
    End Function


    ''' <summary>
    ''' Steps run in a fixed order: the cycle check runs against the unsaved composition before
    ''' anything is written, then the formula row is saved, then its base rows, and only then the
    ''' new sequences. Any failing step returns False with glfErro set and skips the steps after it.
    ''' </summary>
    Public Function Grava() As Boolean
        If CdFormula = 0 Then
            glfErro = "Fórmula igual a 0 é inválida."
            Grava = False
            Exit Function
        End If

        ' Positions glfVerbaBLL on the verbas whose formula is this one; if there are none, the
        ' loop below does nothing and the sequence flag keeps whatever value it had before.
        If Not glfVerbaBLL.ConsultaPorFormula(CdFormula) Then
            Grava = False
            glfErro = glfVerbaBLL.ObtemErro()
            Exit Function
        End If

        While Not glfVerbaBLL.EOF
            ' Each call reloads all verbas and recomputes from scratch, so the sequence array and
            ' flag used after this loop come from the last verba checked; True means a cycle was
            ' found.
            If Verifica_Loop_Formula(glfVerbaBLL.cdVerba, CdFormula, dsComposicaoFormula) Then
                Grava = False
                glfErro = "Verbas geram depedência na sequência de cálculo."
                Exit Function
            End If
            glfVerbaBLL.MoveNext()
        End While

        If Not (glfFormulaDAL.Grava(glfDados)) Then
            glfErro = glfFormulaDAL.ObtemErro()
            Grava = False
            Exit Function
        End If

        ' The base rows are deleted and rebuilt from dsComposicaoFormula only after the formula
        ' row has been saved.
        If Not GravaBaseFormula() Then
            glfErro = glfBaseFormulaBLL.ObtemErro()
            Grava = False
            Exit Function
        End If

        ' AndAlso skips the write when no sequence moved; on failure,
        ' AtualizaSequenciaCalculoVerba has already put the error in glfErro.
        If DeveAtualizarSequenciaCalculoVerba() AndAlso Not AtualizaSequenciaCalculoVerba() Then
            Grava = False
            Exit Function
        End If

        Grava = True

    End Function

    ''' <summary>
    ''' Deletes every base row of the formula, then cuts the composition into fixed-width terms and
    ''' saves one row per term, numbering stages (CdEtapa) from 1 and the terms within each stage
    ''' from 1.
    ''' </summary>
    Private Function GravaBaseFormula() As Boolean
        Dim Temp As String = ""
        Dim Temp1 As String = ""
        Dim NrEtapa As Short
        Dim SqLancamento As Short

        GravaBaseFormula = False

        glfBaseFormulaBLL.CdFormula = CdFormula
        ' The delete runs first, so a resave never leaves rows from an older composition.
        If Not glfBaseFormulaBLL.Exclui() Then
            glfErro = glfBaseFormulaBLL.ObtemErro()
            GravaBaseFormula = False
            Exit Function
        End If

        NrEtapa = 1
        SqLancamento = 0
        Temp = dsComposicaoFormula

        ' A composition of "& #" finishes right after the delete, leaving the formula with no base
        ' rows.
        If Temp = "& #" Then
            GravaBaseFormula = True
            Exit Function
        End If

        ' Example: "& + VB012300 - ZP004500 & + VL001000 #" becomes "+ VB012300 - ZP004500 & +
        ' VL001000 #", and its three terms are saved as (etapa 1, seq 1), (etapa 1, seq 2) and
        ' (etapa 2, seq 1).
        Temp = Mid(Temp, 3)
        SqLancamento = 1
        While Temp <> ""
            ' Term layout by position: TpOperacao at 1, TpLancamento at 3-4, CdConteudo at 5-8 and
            ' InMesReferencia at 9-10; for "+ VB012300" these are "+", "VB", "0123" and "00".
            Temp1 = Mid(LTrim(Temp), 1, 10)

            glfBaseFormulaBLL.CdFormula = CdFormula
            glfBaseFormulaBLL.CdEtapa = NrEtapa
            glfBaseFormulaBLL.TpEtapa = 1
            glfBaseFormulaBLL.SqBaseFormula = SqLancamento
            glfBaseFormulaBLL.TpOperacao = Mid(Temp1, 1, 1)
            glfBaseFormulaBLL.TpLancamento = Mid(Temp1, 3, 2)
            glfBaseFormulaBLL.CdConteudo = Mid(Temp1, 5, 4)
            glfBaseFormulaBLL.InMesReferencia = Mid(Temp1, 9, 2)

            If Not glfBaseFormulaBLL.Grava() Then
                glfErro = glfBaseFormulaBLL.ObtemErro()
                GravaBaseFormula = False
                Exit Function
            End If

            ' After the 10-character term comes either the end marker " #", a stage break " & "
            ' (skip 3, next stage, sequence back to 1) or a one-character separator before the
            ' next term.
            Temp = Mid(Temp, 11)
            If Trim(Temp) = "#" Then
                Temp = ""
            Else
                If Trim(Mid(Temp, 1, 2)) = "&" Then
                    Temp = Mid(Temp, 4)
                    NrEtapa = NrEtapa + 1
                    SqLancamento = 1
                Else
                    Temp = Mid(Temp, 2)
                    SqLancamento = SqLancamento + 1
                End If
            End If
        End While
        GravaBaseFormula = True

    End Function


    ''' <summary>
    ''' Inicializa runs first. Its failure is not checked here and is only left in glfErro, and the
    ''' two BLL helpers are created either way.
    ''' </summary>
    Private Sub Class_Initialize_VB6()
        Inicializa()

        glfBaseFormulaBLL = New clsBaseFormulaBLL
        glfVerbaBLL = New clsVerbaBLL

    End Sub

    ''' <summary>
    ''' Clears glfErro and starts glfDados as the DAL result for code 0; Class_Initialize_VB6, which
    ''' calls it, ignores the Boolean result.
    ''' </summary>
    Private Function Inicializa() As Boolean
        glfErro = ""
        Inicializa = False
        glfDados = glfFormulaDAL.Obtem(0)

        If glfFormulaDAL.TemErro() Then
            glfErro = glfFormulaDAL.ObtemErro()
        Else
            Inicializa = True
        End If
    End Function

    ''' <summary>
    ''' Returns True when saving parDsComposicaoFormula would create a cycle in the calculation
    ''' order around parVerba. It reloads all verbas and puts the new composition into every verba
    ''' of parcdFormula. It then applies the rewrites in SubstituiVerbaMediaFormula and runs the
    ''' worklist. If loading fails it returns False with glfErro set, so in that case the caller
    ''' sees no cycle.
    ''' </summary>
    Public Function Verifica_Loop_Formula(ByVal parVerba As Short, ByVal parcdFormula As Short, ByVal parDsComposicaoFormula As String) As Boolean
        Dim bRetorno As Boolean = False
        glfDeveAtualizarSequenciaCalculoVerba = False

        If Not CarregaVerba() Then
            Return False
        End If

        ' The new composition is applied in memory only, so the check sees the formula as it would
        ' be after Grava.
        For i As Int16 = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(i).CdFormula = parcdFormula Then
                arrayVerbaSequencia(i).dsComposicaoFormula = parDsComposicaoFormula
            End If
        Next

        If Not SubstituiVerbaMediaFormula() Then
            Verifica_Loop_Formula = False
            Exit Function
        End If

        bRetorno = Sequencia_Verba_Work(parVerba, parcdFormula, parDsComposicaoFormula)

        ' Any pending entry after the sentinel produces a report, whether or not a cycle was
        ' found.
        If VB6ArrayMethods.UBound6(locVerbaPendente, 1) > 0 Then
            MontaCritica(parcdFormula)
        End If

        Verifica_Loop_Formula = bRetorno

    End Function


    ''' <summary>
    ''' Rebuilds glfCritica from scratch: a title with the code and dsFormula, a blank line, a
    ''' column header, and one line per pending entry from index 1. Each line shows the origin verba
    ''' and its sequence, the pending verba and its sequence, its formula and its status flag, with
    ''' each number padded to a fixed column width by the @ placeholders.
    ''' </summary>
    Private Sub MontaCritica(ByVal parcdFormula As String)
        Dim i As Int16

        ReDim glfCritica(0)
        glfCritica(VB6ArrayMethods.UBound6(glfCritica, 1)).Linha = "Código: " & parcdFormula & " Descrição: " & dsFormula
        ReDim Preserve glfCritica(VB6ArrayMethods.UBound6(glfCritica, 1) + 1)
        glfCritica(VB6ArrayMethods.UBound6(glfCritica, 1)).Linha = " "
        ReDim Preserve glfCritica(VB6ArrayMethods.UBound6(glfCritica, 1) + 1)
        glfCritica(VB6ArrayMethods.UBound6(glfCritica, 1)).Linha = "Origem  Sequencia  Pendente   Sequencia   Fórmula  Movimentou"

        ' Sequences are read from arrayVerbaSequencia, so they show the values after the worklist
        ' moved them, not the SqCalculo stored in the entry.
        For i = 1 To VB6ArrayMethods.UBound6(locVerbaPendente, 1)
            ReDim Preserve glfCritica(VB6ArrayMethods.UBound6(glfCritica, 1) + 1)
            glfCritica(VB6ArrayMethods.UBound6(glfCritica, 1)).Linha = _
            VB6Methods.Format6(locVerbaPendente(i).cdverbaOrigem, "@@@@@@@", 0, 0) & "    " & _
            VB6Methods.Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(i).cdverbaOrigem).Apontador).SqCalculo, "@@@@@@@", 0, 0) & "   " & _
            VB6Methods.Format6(locVerbaPendente(i).CdVerba, "@@@@@@@", 0, 0) & "    " & _
            VB6Methods.Format6(arrayVerbaSequencia(arrayVerbaApontador(locVerbaPendente(i).CdVerba).Apontador).SqCalculo, "@@@@@@@@", 0, 0) & "   " & _
            VB6Methods.Format6(locVerbaPendente(i).CdFormula, "@@@@@@@", 0, 0) & "      " & locVerbaPendente(i).InAlterouSequencia.Value
        Next

    End Sub

    ''' <summary>
    ''' Overwrites SeqVerbas.txt in the company directory with one line per glfCritica entry, then
    ''' passes the file to supVisualizacaoRelatorio; if no report has been built yet, the file is
    ''' written empty.
    ''' </summary>
    Public Sub ImprimeCritica()

        Dim Prn As Object

        Prn = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileOpen6(Prn, RetornaDiretorioEmpresa() & "\SeqVerbas.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        If glfCritica IsNot Nothing Then
            For i As Int16 = 0 To VB6ArrayMethods.UBound6(glfCritica, 1)
                VB6FileMethods.FilePrintLine6(Prn, glfCritica(i).Linha)
            Next
        End If

        VB6FileMethods.FileClose6(Prn)

        supVisualizacaoRelatorio(True, RetornaDiretorioEmpresa() & "\SeqVerbas.txt")

    End Sub

    ''' <summary>
    ''' Seeds locVerbaPendente and runs the worklist. The result, True when a cycle was found, is
    ''' stored as -1 in the Short return and converts back to True in Verifica_Loop_Formula.
    ''' </summary>
    Private Function Sequencia_Verba_Work(ByVal parVerba As Short, ByVal parcdFormula As Short, ByVal parDsComposicaoFormula As String) As Short
        Dim tString As String 'STRING DA COMPOSICAO DA FORMULA
        Dim tVerbaSoma As String
        Dim sqCalculoMaior As Short ' MAIOR SEQUENCIA DA FORMULA
        Dim Pendente As Short ' POSICAO APONTADA PELO ARRAY LOCVERBAPENDENTE
        Dim cdVerba As Short ' VERBA EXTRAIDA DA FORMULA

        tString = parDsComposicaoFormula
        tVerbaSoma = ""
        ' Mid(…, 5) skips the leading "& " together with the first operation sign and its space,
        ' leaving the first reference, such as "VB012300".
        If Not tString = "& #" Then
            tString = Mid(tString, 5)
        Else
            tString = ""
        End If

        sqCalculoMaior = 0

        ' Element 0 is a sentinel already marked "S", so the worklist walk passes over it.
        VB6ArrayMethods.Redim6(locVerbaPendente, 0, 0)

        locVerbaPendente(0).CdVerba = 0
        locVerbaPendente(0).CdFormula = 0
        locVerbaPendente(0).InAlterouSequencia.Value = "S"
        While tString <> ""
            ' A reference is 2 letters, a 4-digit verba code and 2 more digits. Only references
            ' ending in "00" with one of the twelve listed prefixes yield a code, and the 4 digits
            ' convert implicitly to Short (for example, "VB012300" gives 123).
            tVerbaSoma = Mid(LTrim(tString), 1, 8)
            cdVerba = 0

            If Mid(tVerbaSoma, 7, 2) = "00" Then
                Select Case Mid(tVerbaSoma, 1, 2)
                    Case "VM"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "ZP"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "ZN"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "VB"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "VI"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "VL"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "QI"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "QM"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "HI"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "HM"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "CP"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "CN"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                End Select

                ' The extracted code indexes arrayVerbaApontador directly, so it must not be
                ' larger than the highest verba code that CarregaVerba sized the array with.
                If (cdVerba) > 0 Then
                    If sqCalculoMaior < arrayVerbaSequencia(arrayVerbaApontador(cdVerba).Apontador).SqCalculo Then
                        sqCalculoMaior = arrayVerbaSequencia(arrayVerbaApontador(cdVerba).Apontador).SqCalculo
                    End If
                End If
            End If
            ' After the 8-character reference the text is " #" at the end, " & + " before a new
            ' stage (skip 5), or " - " between terms (skip 3).
            tString = Mid(LTrim(tString), 9)

            If Trim(tString) = "#" Then
                tString = ""
            ElseIf Trim(Mid(tString, 1, 2)) = "&" Then
                tString = Mid(tString, 6)
            Else
                tString = Mid(tString, 4)
            End If
        End While

        'RELACIONA AS VERBAS PENDENTES PARA SEQUENCIA
        For j As Int16 = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            ' Queues every verba that uses the formula being saved, in array order.
            If arrayVerbaSequencia(j).CdFormula = parcdFormula Then

                Pendente = VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1
                VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, Pendente)
                locVerbaPendente(Pendente).CdVerba = arrayVerbaSequencia(j).CdVerba
                locVerbaPendente(Pendente).SqCalculo = arrayVerbaSequencia(j).SqCalculo
                locVerbaPendente(Pendente).CdFormula = arrayVerbaSequencia(j).CdFormula
                locVerbaPendente(Pendente).InAlterouSequencia.Value = "N"
            End If
        Next

        'PEGA TODAS AS VERBAS QUE REFERENCIAM A VERBA ADICIONADA ANTERIOR, CUJA SEQUENCIA DE
        'CALCULO É MAIOR QUE A DESTA
        For j As Int16 = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            ' Also queues verbas sequenced before parVerba whose composition contains its code
            ' digits. This is a plain substring search, so parVerba 12 also matches a composition
            ' containing "0123".
            If arrayVerbaSequencia(j).SqCalculo < arrayVerbaSequencia(arrayVerbaApontador(parVerba).Apontador).SqCalculo _
            And InStr(arrayVerbaSequencia(j).dsComposicaoFormula, CStr(parVerba)) > 0 Then

                Pendente = VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1
                VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, Pendente)
                locVerbaPendente(Pendente).CdVerba = arrayVerbaSequencia(j).CdVerba
                locVerbaPendente(Pendente).SqCalculo = arrayVerbaSequencia(j).SqCalculo
                locVerbaPendente(Pendente).CdFormula = arrayVerbaSequencia(j).CdFormula
                locVerbaPendente(Pendente).InAlterouSequencia.Value = "N"
            End If
        Next


        If Loop_Verba_Pendente_Work() Then
            Sequencia_Verba_Work = True
        Else
            Sequencia_Verba_Work = False
        End If

    End Function


    ''' <summary>
    ''' Walks locVerbaPendente from index 0 and reads its upper bound again on every pass, because
    ''' Verba_Pendente_Work inserts new entries right after the current one, so those are handled
    ''' next. Each "N" entry is marked "S" before its sequence is rechecked, and a moved verba
    ''' queues the verbas that depend on it. A -1 from Sequencia_Verba_Pendente_Work marks the entry
    ''' "ERRO" and stops the walk with True.
    ''' </summary>
    Private Function Loop_Verba_Pendente_Work() As Boolean
        Dim i As Short ' CONT
        Dim sqCalculoAux As Short
        Dim Critica As Short

        Dim loopInfinito As Boolean

        i = 0
        Critica = -1
        loopInfinito = False
        Do
            If locVerbaPendente(i).InAlterouSequencia.Value = "N" Then
                locVerbaPendente(i).InAlterouSequencia.Value = "S"

                sqCalculoAux = Sequencia_Verba_Pendente_Work(locVerbaPendente(i).CdVerba, locVerbaPendente(i).CdFormula)
                If sqCalculoAux = -1 Then
                    locVerbaPendente(i).InAlterouSequencia.Value = "ERRO"
                    loopInfinito = True

                    Exit Do
                End If
                If sqCalculoAux <> 0 Then
                    Call Verba_Pendente_Work(locVerbaPendente(i).CdVerba, sqCalculoAux, i)
                End If
            End If

            i = i + 1
            ' Critica serves only as a stop flag: it becomes 0 once i passes the last entry.
            If i > VB6ArrayMethods.UBound6(locVerbaPendente, 1) Then
                Critica = 0
            End If
        Loop While Critica = -1
        If loopInfinito Then
            Loop_Verba_Pendente_Work = True
        Else
            Loop_Verba_Pendente_Work = False
        End If

    End Function


    ''' <summary>
    ''' Parses PVerba's composition the same way Sequencia_Verba_Work does. It returns -1 as soon as
    ''' a referenced verba appears at or after position PInicio of locVerbaPendente still marked
    ''' "N"; otherwise it returns 0.
    ''' </summary>
    Private Function VerbaPendentePosterior(ByVal PVerba As Short, ByVal PInicio As Short) As Short
        Dim tString As String ' STRING DA COMPOSICAO DA FORMULA
        Dim tVerbaSoma As String
        Dim cdVerba As Short


        tString = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsComposicaoFormula
        tVerbaSoma = ""
        VerbaPendentePosterior = 0

        If tString <> "& #" Then
            tString = Mid(tString, 5)
        Else
            tString = ""
        End If

        While tString <> ""
            tVerbaSoma = Mid(tString, 1, 9)
            cdVerba = 0
            If Mid(tVerbaSoma, 7, 2) = "00" Then
                Select Case Mid(tVerbaSoma, 1, 2)
                    Case "VM"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "ZP"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "ZN"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "VB"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "VI"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "VL"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "QI"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "QM"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "HI"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "HM"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "CP"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "CN"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                End Select
                If cdVerba > 0 Then
                    For j As Int16 = PInicio To VB6ArrayMethods.UBound6(locVerbaPendente, 1)
                        If locVerbaPendente(j).CdVerba = cdVerba And locVerbaPendente(j).InAlterouSequencia.Value = "N" Then
                            VerbaPendentePosterior = -1
                            Exit Function
                        End If
                    Next
                End If
            End If
            tString = Mid(tString, 9)
            If Trim(tString) = "#" Then
                tString = ""
            Else
                If Trim(Mid(tString, 1, 2)) = "&" Then
                    tString = Mid(tString, 6)
                Else
                    tString = Mid(tString, 4)
                End If
            End If
        End While

    End Function

    ''' <summary>
    ''' Finds the highest sequence among the verbas that PVerba's composition references and moves
    ''' PVerba just after it unless PVerba is already later. Example: PVerba at 3 referencing verbas
    ''' at 5 and 7 gives a maximum of 7; 3 is not above 7, so every verba above 7 shifts up one,
    ''' PVerba takes 8, and 8 is returned. If PVerba had been at 9, 0 would be returned and nothing
    ''' would change.
    ''' </summary>
    Private Function Sequencia_Verba_Pendente_Work(ByVal PVerba As Short, ByVal PFormula As Short) As Short
        'PCDVERBA = VERBA NA POSICAO 2 DO VETOR LOCVERBAPENDENTE
        'PCDFORMULA = FORMULA DA VERBA ACIMA
        Dim tString As String
        Dim tVerbaSoma As String
        Dim cdVerba As Short
        Dim sqCalculoAux As Short
        Dim i As Short

        Sequencia_Verba_Pendente_Work = 0
        tString = arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).dsComposicaoFormula
        tVerbaSoma = ""

        If tString <> "& #" Then
            tString = Mid(tString, 5)
        Else
            tString = ""
        End If

        sqCalculoAux = 0

        While tString <> ""
            tVerbaSoma = Mid(tString, 1, 8)
            cdVerba = 0

            If Mid(tVerbaSoma, 7, 2) = "00" Then
                Select Case Mid(tVerbaSoma, 1, 2)
                    Case "VM"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "ZP"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "ZN"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "VB"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "VI"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "VL"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "QI"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "QM"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "HI"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "HM"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "CP"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                    Case "CN"
                        cdVerba = Mid(tVerbaSoma, 3, 4)
                End Select
                If cdVerba > 0 Then
                    If sqCalculoAux < arrayVerbaSequencia(arrayVerbaApontador(cdVerba).Apontador).SqCalculo Then
                        sqCalculoAux = arrayVerbaSequencia(arrayVerbaApontador(cdVerba).Apontador).SqCalculo
                    End If
                End If
            End If
            tString = Mid(tString, 9)
            If Trim(tString) = "#" Then
                tString = ""
            ElseIf Trim(Mid(tString, 1, 2)) = "&" Then
                tString = Mid(tString, 6)
            Else
                tString = Mid(tString, 4)
            End If
        End While

        ' Equal sequences also cause a move, so a verba that references one at its own sequence,
        ' including itself, is pushed after it.
        If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo > sqCalculoAux Then
            Sequencia_Verba_Pendente_Work = 0
        Else
            Sequencia_Verba_Pendente_Work = sqCalculoAux + 1
            ' INCREMENTA UMA POSICAO NO VETOR ARRAYVERBASEQUENCIA.SQCALCULO
            ' MAIOR OU IGUAIS A SQ CALCULO DA VERBA QUE GEROU A INCLUSAO
            ' DESTE NO VETOR LOCVERBAPENDENTE
            For i = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
                ' Shifting everything above the maximum opens slot sqCalculoAux + 1 while keeping
                ' previously distinct numbers distinct; PVerba is not shifted because its sequence
                ' is at most the maximum.
                If arrayVerbaSequencia(i).SqCalculo > sqCalculoAux Then
                    arrayVerbaSequencia(i).SqCalculo += 1
                End If
            Next
            ' A verba already moved during this check has to move again, and that is how a cycle
            ' is detected; -1 is returned, but the move below still happens.
            If arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1 Then
                Sequencia_Verba_Pendente_Work = -1
            End If
            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).SqCalculo = sqCalculoAux + 1
            arrayVerbaSequencia(arrayVerbaApontador(PVerba).Apontador).inMovimentou = -1
            glfDeveAtualizarSequenciaCalculoVerba = True

        End If

    End Function

    ''' <summary>
    ''' Called after PVerba has moved to PSequencia. It looks for verbas with a formula that sit
    ''' below PSequencia and whose composition references PVerba under any of the twelve prefixes,
    ''' followed by the code in 4 digits and "00" (123 gives "VB012300"). Each one is inserted into
    ''' locVerbaPendente after position PPosicao, with PVerba as its origin.
    ''' </summary>
    Private Sub Verba_Pendente_Work(ByVal PVerba As Object, ByVal PSequencia As Object, ByVal PPosicao As Short)
        ' SE HOUVER UMA VERBA QUE REFERENCIE A VERBA ANALISADA E
        ' EST?? ABAIXO DA SEQUENCIA DE CALCULO DA VERBA ANALISADA
        ' (INCLUINDO-SE PCDVERBA COM PSQCALCULO), ENT??O A VERBA
        ' ?? INCLUIDA NO VETOR LOCVERBAPENDENTE, COM A POSI????O ABAIXO
        ' DA ARRAYVERBA QUE CONTEM A VERBA ANALISADA.

        Dim i As Short
        Dim j As Short


        For j = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(j).SqCalculo < PSequencia And
               arrayVerbaSequencia(j).CdFormula > 0 Then
                If InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "VM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "ZP" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "ZN" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "VB" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "VI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "VL" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "QI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "QM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "HI" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "HM" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "CP" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 _
                OrElse InStr(arrayVerbaSequencia(j).dsComposicaoFormula, "CN" & VB6Methods.Format6(PVerba, "0000", 0, 0) & "00") > 0 Then
                    ' Grows the list by one and shifts the entries from PPosicao + 1 down one
                    ' slot, so the new entry is processed next.
                    VB6ArrayMethods.RedimPreserve6(locVerbaPendente, 0, VB6ArrayMethods.UBound6(locVerbaPendente, 1) + 1)
                    For i = VB6ArrayMethods.UBound6(locVerbaPendente, 1) To PPosicao + 1 Step -1
                        locVerbaPendente(i).CdVerba = locVerbaPendente(i - 1).CdVerba
                        locVerbaPendente(i).SqCalculo = locVerbaPendente(i - 1).SqCalculo
                        locVerbaPendente(i).CdFormula = locVerbaPendente(i - 1).CdFormula
                        locVerbaPendente(i).InAlterouSequencia.Value = locVerbaPendente(i - 1).InAlterouSequencia.Value
                        locVerbaPendente(i).cdverbaOrigem = locVerbaPendente(i - 1).cdverbaOrigem
                    Next i
                    i = PPosicao + 1
                    locVerbaPendente(i).CdVerba = arrayVerbaSequencia(j).CdVerba
                    locVerbaPendente(i).SqCalculo = arrayVerbaSequencia(j).SqCalculo
                    locVerbaPendente(i).CdFormula = arrayVerbaSequencia(j).CdFormula
                    locVerbaPendente(i).InAlterouSequencia.Value = "N"
                    locVerbaPendente(i).cdverbaOrigem = PVerba
                    ' Advancing the local PPosicao keeps several dependants in array order; the
                    ' parameter is ByVal, so the caller's index does not change.
                    PPosicao = PPosicao + 1
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Rewrites, in memory only, compositions that contain 81, 82 or 91 to 95 followed by a space.
    ''' Each such 11-character term keeps its first 4 characters and gets a fixed code with suffix
    ''' 00, so "+ VB012381 " becomes "+ VB199100 " and the check then reads it as verba 1991. Other
    ''' terms and "&amp; " stage breaks are copied unchanged, and every path returns True.
    ''' </summary>
    Private Function SubstituiVerbaMediaFormula() As Boolean
        Dim i As Short
        Dim dsFormulaAux As String

        dsFormulaAux = ""
        For i = 1 To VB6ArrayMethods.UBound6(arrayVerbaSequencia, 1)
            If arrayVerbaSequencia(i).dsComposicaoFormula <> "& #" Then
                If InStr(arrayVerbaSequencia(i).dsComposicaoFormula, "81 ") > 0 Or
                    InStr(arrayVerbaSequencia(i).dsComposicaoFormula, "91 ") > 0 Or
                    InStr(arrayVerbaSequencia(i).dsComposicaoFormula, "82 ") > 0 Or
                    InStr(arrayVerbaSequencia(i).dsComposicaoFormula, "92 ") > 0 Or
                    InStr(arrayVerbaSequencia(i).dsComposicaoFormula, "93 ") > 0 Or
                    InStr(arrayVerbaSequencia(i).dsComposicaoFormula, "94 ") > 0 Or
                    InStr(arrayVerbaSequencia(i).dsComposicaoFormula, "95 ") > 0 Then
                    dsFormulaAux = Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 2)
                    arrayVerbaSequencia(i).dsComposicaoFormula = Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 3)
                    While True
                        ' The loop ends on "#" or a blank remainder, which is appended unchanged.
                        If arrayVerbaSequencia(i).dsComposicaoFormula = "#" Or Trim(arrayVerbaSequencia(i).dsComposicaoFormula) = "" Then
                            dsFormulaAux = dsFormulaAux & arrayVerbaSequencia(i).dsComposicaoFormula
                            Exit While
                        End If
                        If Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 1) = "&" Then
                            dsFormulaAux = dsFormulaAux & Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 2)
                            arrayVerbaSequencia(i).dsComposicaoFormula = Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 3)
                        Else
                            Select Case Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 9, 2)
                                Case "81"
                                    dsFormulaAux = dsFormulaAux & Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 4) & "199100 "
                                Case "91"
                                    dsFormulaAux = dsFormulaAux & Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 4) & "199100 "
                                Case "82"
                                    dsFormulaAux = dsFormulaAux & Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 4) & "199200 "
                                Case "92"
                                    dsFormulaAux = dsFormulaAux & Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 4) & "199200 "
                                Case "93"
                                    dsFormulaAux = dsFormulaAux & Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 4) & "199300 "
                                Case "94"
                                    dsFormulaAux = dsFormulaAux & Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 4) & "199400 "
                                Case "95"
                                    dsFormulaAux = dsFormulaAux & Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 4) & "199500 "
                                Case Else
                                    dsFormulaAux = dsFormulaAux & Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 1, 11)
                            End Select
                            arrayVerbaSequencia(i).dsComposicaoFormula = Mid(arrayVerbaSequencia(i).dsComposicaoFormula, 12)
                        End If
                    End While
                    arrayVerbaSequencia(i).dsComposicaoFormula = dsFormulaAux
                End If
            End If
        Next
        Return True

    End Function

    ''' <summary>
    ''' Reloads both arrays from glfVerbaBLL: the highest verba code sizes arrayVerbaApontador, then
    ''' each verba/formula row fills arrayVerbaSequencia from index 1 and records its position.
    ''' Example: rows for codes 5, 12 and 40 with a highest code of 40 give pointers 5→1, 12→2 and
    ''' 40→3, and 0 for every other code. If either query fails it returns False with glfErro set.
    ''' </summary>
    Private Function CarregaVerba() As Boolean

        Dim linha As Short
        Dim maiorverba As Short

        maiorverba = glfVerbaBLL.ConsultaMaiorVerba()

        Dim pVerbaSeq As New clsContainer

        CarregaVerba = False

        If glfVerbaBLL.TemErro() Then
            glfErro = glfVerbaBLL.ObtemErro()
            Exit Function
        End If

        'apontador para vetor das verbas
        ReDim arrayVerbaApontador(maiorverba)

        pVerbaSeq = glfVerbaBLL.ConsultaVerbaFormula()

        If glfVerbaBLL.TemErro() Then
            glfErro = glfVerbaBLL.ObtemErro()
            Exit Function
        End If

        pVerbaSeq.MoveFirst()
        ReDim arrayVerbaSequencia(pVerbaSeq.Count)
        linha = 0
        While Not (pVerbaSeq.EOF)
            linha = linha + 1
            arrayVerbaSequencia(linha).CdVerba = pVerbaSeq.FieldByName("CdVerba").AsInteger
            arrayVerbaSequencia(linha).SqCalculo = pVerbaSeq.FieldByName("SqCalculo").AsInteger
            arrayVerbaSequencia(linha).CdFormula = pVerbaSeq.FieldByName("CdFormula").AsInteger
            ' An empty composition is stored as "& #" with stage numbers 0 and -1, so the parsers
            ' treat it as having no terms.
            If pVerbaSeq.FieldByName("dsComposicaoFormula").AsString = "" Then
                arrayVerbaSequencia(linha).dsComposicaoFormula = "& #"
                arrayVerbaSequencia(linha).nrEtapaBaseCalculo = 0
                arrayVerbaSequencia(linha).nrEtapaComplemento = -1
            Else
                arrayVerbaSequencia(linha).dsComposicaoFormula = pVerbaSeq.FieldByName("dsComposicaoFormula").AsString
                arrayVerbaSequencia(linha).nrEtapaBaseCalculo = pVerbaSeq.FieldByName("nrEtapaBaseCalculo").AsInteger
                arrayVerbaSequencia(linha).nrEtapaComplemento = pVerbaSeq.FieldByName("nrEtapaComplemento").AsInteger
            End If
            ' Clearing inMovimentou on every load limits cycle detection to moves made within one
            ' check.
            arrayVerbaSequencia(linha).inMovimentou = 0
            arrayVerbaApontador(pVerbaSeq.FieldByName("CdVerba").AsInteger).Apontador = linha
            pVerbaSeq.MoveNext()
        End While

        pVerbaSeq = Nothing

        CarregaVerba = True

    End Function

    ''' <summary>
    ''' Runs Class_Initialize_VB6, so every instance starts with the code 0 record set and new BLL
    ''' helpers.
    ''' </summary>
    Public Sub New()
        Class_Initialize_VB6()
    End Sub

    ''' <summary>
    ''' Worklist entry. InAlterouSequencia is written as "N" while the entry waits, "S" once it is
    ''' processed and "ERRO" where a cycle was found; only Verba_Pendente_Work sets cdverbaOrigem.
    ''' </summary>
    Friend Structure VerbaPendente
        Implements System.ICloneable

        Public CdVerba As Short
        Public CdFormula As Short
        Public SqCalculo As Short
        Public InAlterouSequencia As VB6FixedString
        Public cdverbaOrigem As Short

        ''' <summary>
        ''' The fixed-length string is created only by this constructor or by InitializeUDT.
        ''' </summary>
        Public Sub New(ByVal dummyArg As Boolean)
            InitializeUDT()
        End Sub

        Public Sub InitializeUDT()
            InAlterouSequencia = New VB6FixedString(1)
        End Sub

        ''' <summary>
        ''' Copies the structure and clones InAlterouSequencia, so the copy does not share the
        ''' original's fixed-string object.
        ''' </summary>
        Public Function Clone() As VerbaPendente
            Clone = Me
            Clone.InAlterouSequencia = InAlterouSequencia.Clone()
        End Function

        Private Function ICloneable_Clone() As Object Implements System.ICloneable.Clone
            Return Clone()
        End Function
    End Structure

    Friend Structure Critica
        Public Linha As String
    End Structure

    ''' <summary>
    ''' Apontador is a position in arrayVerbaSequencia starting at 1; 0 means the verba was not
    ''' loaded.
    ''' </summary>
    Friend Structure VerbaApontador_Private
        Public Apontador As Short
        Public ApontadorVerbaSequencia As Short
    End Structure

    ''' <summary>
    ''' inMovimentou is 0 after loading and -1 once the check has moved this verba's sequence.
    ''' </summary>
    Friend Structure VerbaSequencia_Private
        Public CdVerba As Short
        Public SqCalculo As Short
        Public CdFormula As Short
        Public dsFormula As String
        Public dsComposicaoFormula As String
        Public nrEtapaBaseCalculo As Short
        Public nrEtapaComplemento As Short
        Public nrEtapaBaseCalculoR As Short
        Public nrEtapaComplementoR As Short
        Public tpMedia As Short
        Public tpReferenciaVerba As String
        Public inMovimentou As Short
    End Structure
End Class
