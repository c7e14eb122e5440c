' Two helpers of the report generator that read values from the first snapshot in
' modFILTRO.ArraySnapshot. BuscaChaveEstrangeira looks up a header field's entry in ArrayCabecalho
' and builds a SELECT on the referenced table. It turns key columns of the snapshot row into WHERE
' conditions, runs the query on the company or the general database and returns the first value
' found. CalculaCampoFormula walks a detail or header field's formula string and adds or subtracts
' the matching snapshot columns. Both need ArrayCabecalho or ArrayDetalhe filled and the snapshot
' open before they are called.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SULibrary

Partial Public Class clrGeradorRelatorio

    Inherits SUControlador

    ''' <summary>
    ''' Returns a single space, never an empty string, whenever no lookup is made, the recordset
    ''' can't be created, no row comes back or the value is null.
    ''' </summary>
    Private Function BuscaChaveEstrangeira(PChave As Object) As String

        Dim TRSChave As VBLibrary.DAORecordset
        Dim PResultado As String
        Dim I As Short
        Dim PCampo As String
        Dim PTabela As String
        Dim PvlArgEstrang As String
        Dim PCampoFK As String
        Dim POrdemCampo As String
        Dim PDsCamposql As String
        Dim PTipoCampo As String
        Dim PNmBanco As String
        Dim PLinhaWhere As String
        Dim PCampoOriginal As String

        PResultado = ""
        PCampo = ""
        PTabela = ""
        PvlArgEstrang = ""
        PCampoFK = ""
        PDsCamposql = ""
        PTipoCampo = ""
        PNmBanco = ""

        ' The search starts at index 1, so entry 0 of ArrayCabecalho is never compared with
        ' PChave.
        For I = 1 To VBLibrary.VB6ArrayMethods.UBound6(ArrayCabecalho, 1)

            If ArrayCabecalho(I).cdCampo = PChave Then
                PCampo = Trim(ArrayCabecalho(x).nmCampo)
                PTabela = Trim(ArrayCabecalho(x).nmTabela)
                PNmBanco = Trim(ArrayCabecalho(x).NmBanco)
                PDsCamposql = Trim(ArrayCabecalho(x).dsCamposql)
                PTipoCampo = Trim(ArrayCabecalho(x).tpCampo)
                PvlArgEstrang = Trim(ArrayCabecalho(x).dsArgumento)
                Exit For
            End If

        Next I

        ' A field with no foreign argument has no lookup to run.
        If Trim(PvlArgEstrang) = "" Then
            BuscaChaveEstrangeira = " "
            Exit Function
        End If

        modSULIB.glbItemSelect = CType("", VBLibrary.VB6Variant)
        modSULIB.glbSQL = "Select " & PCampo

        modSULIB.glbSQL = modSULIB.glbSQL & " FROM " & PTabela

        ' With no dsCamposql the condition is left as "campo = " and PResultado stays empty.
        If (IsNull(PDsCamposql)) Or (Trim(PDsCamposql)) = "" Then
            modSULIB.glbSQL = modSULIB.glbSQL & " WHERE " & PCampo

            modSULIB.glbSQL = modSULIB.glbSQL & " = "

        Else

            PLinhaWhere = PDsCamposql

            If PvlArgEstrang = "" Then
                PCampoFK = Trim(Mid(PCampo, If(InStr(PCampo, ".", CompareMethod.Binary) > 0, InStr(PCampo, ".", CompareMethod.Binary) + 1, 1)))
            Else
                PCampoFK = Trim(Mid(PvlArgEstrang, If(InStr(PvlArgEstrang, ".", CompareMethod.Binary) > 0, InStr(PvlArgEstrang, ".", CompareMethod.Binary) + 1, 1)))
            End If

            POrdemCampo = ""

            PResultado = " WHERE "

            ' Each pass takes one column name from PLinhaWhere (lookup table side) and one from
            ' PCampoFK (snapshot side), so conditions pair the two lists by position.
            ' supRetiraRetorno reads its input from glbItemSelect and leaves the remainder there,
            ' which is why glbItemSelect is set before each call and read back right after.
            Do While Trim(PLinhaWhere) <> ""

                ' POrdemCampo is empty only before the first pass, so " and " goes in front of
                ' every condition but the first.
                If Not POrdemCampo = "" Then
                    PResultado = PResultado & " and "
                End If

                modSULIB.glbItemSelect = CType(PLinhaWhere, VBLibrary.VB6Variant)
                POrdemCampo = modSULIB.supRetiraRetorno()
                PLinhaWhere = CStr(modSULIB.glbItemSelect)

                modSULIB.glbItemSelect = CType(Trim(PCampoFK), VBLibrary.VB6Variant)
                PCampoOriginal = modSULIB.supRetiraRetorno()
                PCampoFK = CStr(modSULIB.glbItemSelect)

                ' The table prefix is dropped because snapshot fields are addressed by bare column
                ' name.
                If InStr(PCampoOriginal, ".", CompareMethod.Binary) > 0 Then
                    PCampoOriginal = Mid(PCampoOriginal, InStr(PCampoOriginal, ".", CompareMethod.Binary) + 1)
                End If

                ' A null snapshot value adds no condition for that pair.
                If Not IsNull(modFILTRO.ArraySnapshot(0).Fields(PCampoOriginal).Value) Then

                    PResultado = PResultado & POrdemCampo & " = "

                    ' Type "A" values are wrapped in double quotes with inner quotes doubled, so
                    ' AB"C becomes "AB""C". Other types are appended as they are.
                    If PTipoCampo = "A" Then
                        PResultado = PResultado & (ControlChars.Quote & Replace(CStr(modFILTRO.ArraySnapshot(0).Fields(PCampoOriginal).Value), ControlChars.Quote, ControlChars.Quote & ControlChars.Quote) & ControlChars.Quote)
                    Else
                        PResultado = PResultado & modFILTRO.ArraySnapshot(0).Fields(PCampoOriginal).Value
                    End If

                End If

            Loop

        End If

        ' If every key was null, PResultado is still " WHERE ", no query runs and a space is
        ' returned.
        If PResultado <> " WHERE " Then

            modSULIB.glbSQL = modSULIB.glbSQL & PResultado

            ' "GP" selects the company database connections; any other bank name uses the general
            ' database.
            If PNmBanco = "GP" Then
                If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, TipoRecordset.Padrao, modSUSQL.glbPlataforma, TRSChave) Then
                    BuscaChaveEstrangeira = " "
                    GoTo RotinaErro
                End If
            Else
                If Not modSUSQL.supCreateRecordset(modSULIB.glbSQL, 0, modSULIB.glbDatabase, modSUSQL.glbDataBaseODBC, TipoRecordset.Padrao, modSUSQL.glbPlataforma, TRSChave) Then
                    BuscaChaveEstrangeira = " "
                    GoTo RotinaErro
                End If
            End If

            ' Only the first row is read, even if the conditions match several.
            If Not TRSChave.EOF Then
                BuscaChaveEstrangeira = If(IsNull(TRSChave(Trim(PCampo)).Value), " ", TRSChave(Trim(PCampo)).Value)
            Else
                BuscaChaveEstrangeira = " "
            End If

            TRSChave.Close()

        Else
            BuscaChaveEstrangeira = " "
        End If

' Reached both after a failed recordset creation and on normal completion. TRSChave is closed only
' on the path where it was opened.
RotinaErro:

        Exit Function
    End Function

    ''' <summary>
    ''' PReg "d" reads the formula from ArrayDetalhe and "c" from ArrayCabecalho. Any other value
    ''' returns 0.
    ''' </summary>
    Private Function CalculaCampoFormula(PIndex As Short, PReg As String) As Double

        Dim POrdemCampo As Short
        Dim WRestoFormula As String
        Dim IndContador As Short
        Dim PSinal As String

        CalculaCampoFormula = 0
        PSinal = "+"

        Select Case PReg

            Case "d"
                ' "& #" is the empty formula, and the result stays 0.
                If ArrayDetalhe(PIndex).dsFormula = "& #" Then
                    Exit Function
                End If
                ' The first two characters are skipped. What follows is a run of 11-character
                ' terms ending in "#": character 1 is the sign and characters 5 to 8 are a field
                ' order number.
                WRestoFormula = Mid(ArrayDetalhe(PIndex).dsFormula, 3)
                Do
                    ' Characters 5 to 8 must convert to a Short. For example, "0012" selects the
                    ' entry whose nrCampoFormula is 12.
                    POrdemCampo = CShort(Mid(WRestoFormula, 5, 4))
                    ' Only "+" adds. Any other sign character subtracts.
                    PSinal = Mid(WRestoFormula, 1, 1)
                    ' Only the first entry with that order number is used. A term matching no
                    ' entry changes nothing.
                    For IndContador = 0 To VBLibrary.VB6ArrayMethods.UBound6(ArrayDetalhe, 1)
                        If ArrayDetalhe(IndContador).nrCampoFormula = POrdemCampo Then
                            If PSinal = "+" Then
                                ' The snapshot column name is "d", the entry index, the table name
                                ' and the field code, cut to 30 characters.
                                CalculaCampoFormula = CalculaCampoFormula + modFILTRO.ArraySnapshot(0).Fields(Mid("d" & CStr(IndContador) & ArrayDetalhe(IndContador).nmTabela & CStr(ArrayDetalhe(IndContador).cdCampo), 1, 30)).Value
                                Exit For
                            Else
                                CalculaCampoFormula = CalculaCampoFormula - modFILTRO.ArraySnapshot(0).Fields(Mid("d" & CStr(IndContador) & ArrayDetalhe(IndContador).nmTabela & CStr(ArrayDetalhe(IndContador).cdCampo), 1, 30)).Value
                                Exit For
                            End If
                        End If
                    Next IndContador
                    ' Skipping 11 characters moves to the next term. The loop ends when only "#"
                    ' or blanks remain.
                    WRestoFormula = Mid(WRestoFormula, 12)
                Loop Until Trim(WRestoFormula) = "#" Or Trim(WRestoFormula) = ""
            ' Same parsing as the detail branch, but order numbers are matched against
            ' ArrayCabecalho, and column names still begin with "d".
            Case "c"
                If ArrayCabecalho(PIndex).dsFormula = "& #" Then
                    Exit Function
                End If
                WRestoFormula = Mid(ArrayCabecalho(PIndex).dsFormula, 3)
                Do
                    POrdemCampo = CShort(Mid(WRestoFormula, 5, 4))
                    PSinal = Mid(WRestoFormula, 1, 1)
                    For IndContador = 0 To VBLibrary.VB6ArrayMethods.UBound6(ArrayCabecalho, 1)
                        If ArrayCabecalho(IndContador).nrCampoFormula = POrdemCampo Then
                            If PSinal = "+" Then
                                CalculaCampoFormula = CalculaCampoFormula + modFILTRO.ArraySnapshot(0).Fields(Mid("d" & CStr(IndContador) & ArrayCabecalho(IndContador).nmTabela & CStr(ArrayCabecalho(IndContador).cdCampo), 1, 30)).Value
                                Exit For
                            Else
                                CalculaCampoFormula = CalculaCampoFormula - modFILTRO.ArraySnapshot(0).Fields(Mid("d" & CStr(IndContador) & ArrayCabecalho(IndContador).nmTabela & CStr(ArrayCabecalho(IndContador).cdCampo), 1, 30)).Value
                                Exit For
                            End If
                        End If
                    Next IndContador
                    WRestoFormula = Mid(WRestoFormula, 12)
                Loop Until Trim(WRestoFormula) = "#" Or Trim(WRestoFormula) = ""
        End Select

        Exit Function
    End Function
End Class
