' Ensures that every pay item (cdVerba) already listed in the absence and leave calculation tables
' also has a row for a given absence reason or leave code. Each public function reads the distinct
' pay items, then looks up each one and inserts any missing combination. Inserted rows use
' calculation type 9 and a proportional flag of 0.
Option Explicit On
Option Strict Off
Imports VB = Microsoft.VisualBasic
Imports VBLibrary

Module modVerba

    ''' <summary>
    ''' Returns -1 (True stored in a Short) only after all pay items are processed. Any failed query
    ''' or insert exits early and returns 0.
    ''' </summary>
    Public Function funAtualizaVerbasFaltaProporcional(ByVal pMotivo As Short) As Short
        'rotina para atualizar as verbas de subtração.

        Dim rsVerba As DAORecordset
        Dim rs As DAORecordset

        If Not SULibrary.modSUSQL.supConsultaSQL("Select distinct cdVerba from VERBA_TIPO_CALC_FALTA", 0, glbDatabaseEmpresaODBC, rsVerba) Then Exit Function

        Do While Not rsVerba.EOF

            ' Runs one lookup per pay item. For example, if pay items 10 and 20 exist and reason 5
            ' is stored only for 10, this lookup comes back empty for 20.
            If Not SULibrary.modSUSQL.supConsultaSQL("Select cdAusencia from VERBA_TIPO_CALC_FALTA" & _
                                       " where VERBA_TIPO_CALC_FALTA.cdAusencia = " & pMotivo & _
                                       "   and VERBA_TIPO_CALC_FALTA.cdVerba =" & rsVerba("cdVerba").Value, 0, glbDatabaseEmpresaODBC, rs) Then Exit Function

            ' An empty result means the pair is missing, so one row (9, 20, 5, 0) is added.
            ' Existing pairs are left unchanged, which makes repeated calls add nothing new.
            If rs.EOF Then
                If Not SULibrary.modSUSQL.supExecutaSQL("Insert VERBA_TIPO_CALC_FALTA (" & _
                                          " cdTipoCalculo," & _
                                          " cdVerba," & _
                                          " cdAusencia," & _
                                          " IN_PROPORCIONALIZA) values (" & _
                                          "9," & rsVerba("cdVerba").Value & "," & _
                                          pMotivo & "," & _
                                          "0)", 0, glbDatabaseEmpresaODBC) Then
                    Exit Function
                End If
            End If
            ' rs is closed here because the next iteration reopens it.
            rs.Close()

            rsVerba.MoveNext()
        Loop

        rsVerba.Close()

        funAtualizaVerbasFaltaProporcional = True

    End Function

    ''' <summary>
    ''' Works like funAtualizaVerbasFaltaProporcional, but a row is identified by pay item, leave
    ''' code and interval number.
    ''' </summary>
    Public Function funAtualizaVerbasAfastamentoProporcional(ByVal pMotivo As Short, ByVal PIntervalo As Short) As Short
        'rotina para atualizar as verbas de subtração.

        Dim rsVerba As DAORecordset
        Dim rs As DAORecordset

        If Not SULibrary.modSUSQL.supConsultaSQL("Select distinct cdVerba from VERBA_TIPO_CALC_AFAST", 0, glbDatabaseEmpresaODBC, rsVerba) Then Exit Function

        Do While Not rsVerba.EOF

            ' The interval number is part of the match, so each interval of the same leave code
            ' gets its own row.
            If Not SULibrary.modSUSQL.supConsultaSQL("Select cdAfastamento from VERBA_TIPO_CALC_AFAST" &
                                       " where VERBA_TIPO_CALC_AFAST.cdAfastamento = " & pMotivo &
                                       "   and VERBA_TIPO_CALC_AFAST.sqIntervalo = " & PIntervalo &
                                       "   and VERBA_TIPO_CALC_AFAST.cdVerba =" & rsVerba("cdVerba").Value, 0, glbDatabaseEmpresaODBC, rs) Then Exit Function

            If rs.EOF Then
                If Not SULibrary.modSUSQL.supExecutaSQL("Insert VERBA_TIPO_CALC_AFAST (" &
                                          " cdTipoCalculo," &
                                          " cdVerba," &
                                          " cdAfastamento," &
                                          " sqIntervalo," &
                                          " IN_PROPORCIONALIZA) values (" &
                                          "9," & rsVerba("cdVerba").Value & "," &
                                          pMotivo & "," & PIntervalo & "," &
                                          "0)", 0, glbDatabaseEmpresaODBC) Then
                    Exit Function
                End If
            End If
            rs.Close()

            rsVerba.MoveNext()
        Loop

        rsVerba.Close()

        funAtualizaVerbasAfastamentoProporcional = True

    End Function

End Module
