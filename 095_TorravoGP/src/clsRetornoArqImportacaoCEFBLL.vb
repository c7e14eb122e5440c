' Rewrites an imported fixed-width file into a return file that carries a two-character status on
' each detail record. The origin is read line by line. Detail lines (first char "2") get matricula
' and contract values at positions given by "start;length" strings, and each employee is checked
' against the employee, financial-record and rejected-amount data. Trailer lines (first char "3")
' get a recomputed 12-digit total. Every other line is copied unchanged. The three lookup objects
' are created once in New and reused for every record.
Imports SULibrary
Imports VBLibrary

Class clsRetornoArqImportacaoCEFBLL
  Implements clsRetornoArqImportacaoBLL

  ''' <summary>
  ''' Shared lookup objects; after each Obtem call, their EOF and fields describe only the most
  ''' recent lookup.
  ''' </summary>
  Private glfFichaFinanceiraBLL As clsFichaFinanceiraBLL
  Private glfFuncionarioBLL As clsFuncionarioBLL
  Private glfHistVerbasRejeitadas As clsHistoricoVerbaRejeitadaBLL

  Public Sub New()
    glfFichaFinanceiraBLL = New clsFichaFinanceiraBLL
    glfFuncionarioBLL = New clsFuncionarioBLL
    glfHistVerbasRejeitadas = New clsHistoricoVerbaRejeitadaBLL
  End Sub

  Public Sub AtualizarSituacao(ByVal parCompet As Date, ByVal partpCalculo As Short, ByVal parsqCalculo As Short, ByVal parIDVerba As Short, ByVal parPoscdMatricula As String, ByVal parPossqContrato As Object, ByVal parArqOrigem As String, ByVal parArqDestino As String) Implements clsRetornoArqImportacaoBLL.AtualizarSituacao
    Dim mALOrigem As Short
    Dim mALDestino As Short
    Dim lstr As String
    Dim lstrNovo As String
    Dim lintMatricula As Integer
    Dim lshrSQContrato As Short
    Dim lstrSituacao As String
    Dim lclsFichaFin As New clsContainer
    Dim lshrPosMat As Short, lshrTaMat As Short
    Dim lshrPosSq As Short, lshrTaSq As Short
    Dim lintPosPrimeiraPonto As Short
    Dim lintNovoTotal As Integer

    lstrSituacao = ""
    lstrNovo = ""

    ' The position string has the form "start;length", e.g. "12;6" gives start 12 and length 6
    ' (the length is read with Val from up to 10 chars after ';'); when the string is empty both
    ' stay 0, so each matricula read below is 0.
    If parPoscdMatricula <> "" Then
      lintPosPrimeiraPonto = InStr(parPoscdMatricula, ";")
      lshrPosMat = CShort(Mid(parPoscdMatricula, 1, lintPosPrimeiraPonto - 1))
      lshrTaMat = Val(Mid(parPoscdMatricula, lintPosPrimeiraPonto + 1, 10))
    End If

    ' Same "start;length" parsing for the contract; when empty, the zero positions make every
    ' detail record use contract 1.
    If parPossqContrato <> "" Then
      lintPosPrimeiraPonto = InStr(CStr(parPossqContrato), ";")
      lshrPosSq = CShort(Mid(parPossqContrato, 1, lintPosPrimeiraPonto - 1))
      lshrTaSq = Val(Mid(parPossqContrato, lintPosPrimeiraPonto + 1, 10))
    End If

    Err.Number = 0
    mALOrigem = VB6FileMethods.FreeFile6(0)
    VB6FileMethods.FileOpen6(mALOrigem, parArqOrigem, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

    If Err.Number <> 0 Then
      supSMsgBox("Erro na Abertura do Arquivo: " & parArqOrigem, vbExclamation)
      VB6FileMethods.FileClose6(mALOrigem)
      Err.Number = 0
      Exit Sub
    End If

    mALDestino = VB6FileMethods.FreeFile6(0)
    VB6FileMethods.FileOpen6(mALDestino, parArqDestino, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

    If Err.Number <> 0 Then
      supSMsgBox("Erro na Abertura do Arquivo: " & parArqDestino, vbExclamation)
      VB6FileMethods.FileClose6(mALDestino)
      Err.Number = 0
      Exit Sub
    End If

    ' Running sum of the amounts of detail records not marked "01"; it is written into the trailer
    ' record.
    lintNovoTotal = 0

    Do Until VB6FileMethods.EOF6(mALOrigem)

      lstr = VB6FileMethods.FileLineInput6(mALOrigem)

      If Mid(lstr, 1, 1) = "2" Then

        ' Matricula is read from the record only when both position and length are positive,
        ' otherwise 0.
        If lshrPosMat > 0 AndAlso lshrTaMat > 0 Then
          lintMatricula = Val(Mid(lstr, lshrPosMat, lshrTaMat))
        Else
          lintMatricula = 0
        End If

        If lshrPosSq > 0 And lshrTaSq > 0 Then
          lshrSQContrato = Val(Mid(lstr, lshrPosSq, lshrTaSq))
        Else
          lshrSQContrato = 1
        End If

        ' The output detail keeps columns 1-106, then puts the two-char status in columns 107-108
        ' in place of the input's, then appends input columns 109-150.
        lstrNovo = Mid(lstr, 1, 106)

        glfFuncionarioBLL.Obtem(lintMatricula, lshrSQContrato)

        ' Decision order: employee not found gives "04"; a valid termination date gives "07"; a
        ' financial record of kind "B" for this competence, calculation and verba gives "01";
        ' otherwise no rejection history (type 2) gives "09" and existing history gives "03".
        If glfFuncionarioBLL.EOF Then
          lstrSituacao = "04"
        Else
          If VB6Methods.IsDate6(glfFuncionarioBLL.dtRescisao) Then
            lstrSituacao = "07"
          Else
            glfFichaFinanceiraBLL.Obtem(lintMatricula, lshrSQContrato, parCompet, partpCalculo, parsqCalculo, parIDVerba, "B")
            If Not glfFichaFinanceiraBLL.EOF Then
              lstrSituacao = "01"
            Else
              glfHistVerbasRejeitadas.cdMatricula = lintMatricula
              glfHistVerbasRejeitadas.sqContrato = lshrSQContrato
              glfHistVerbasRejeitadas.Competencia = parCompet
              glfHistVerbasRejeitadas.IDVerba = parIDVerba
              glfHistVerbasRejeitadas.IndicadorTipo = 2
              If glfHistVerbasRejeitadas.ObtemPelaMatriculaCompetenciaVerbaTipo().EOF Then
                lstrSituacao = "09"
              Else
                lstrSituacao = "03"
              End If
            End If
          End If
        End If

        If lstrSituacao <> "01" Then
          ' The amount sits in columns 95-106; e.g. "000000012345" adds 12345 to the total.
          lintNovoTotal = lintNovoTotal + Val(Mid(lstr, 95, 12))
        End If

        lstrNovo = lstrNovo & lstrSituacao & Mid(lstr, 109, 42)
      Else
        ' Trailer: columns 1-39 are kept and the rest of the input line is replaced by the total
        ' zero-padded to 12 digits, e.g. 12345 becomes "000000012345".
        If Mid(lstr, 1, 1) = "3" Then
          lstrNovo = Mid(lstr, 1, 39)
          lstrNovo = lstrNovo & Right("000000000000" & CStr(lintNovoTotal), 12)
        Else
          lstrNovo = lstr
        End If
      End If

      VB6FileMethods.FilePrintLine6(mALDestino, lstrNovo)

    Loop

    VB6FileMethods.FileClose6(mALOrigem)
    VB6FileMethods.FileClose6(mALDestino)
  End Sub
End Class
