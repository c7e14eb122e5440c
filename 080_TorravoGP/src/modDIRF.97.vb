' Bundles per-year groups of five helper calls behind single public entry points, so a caller runs
' one sub instead of five. Each public sub calls its helpers suffixed 3 through 7 in ascending
' order, one after another, and passes them no arguments or shared values.
Option Strict Off
Option Explicit On

Imports System.Data.SqlClient
Imports VB = Microsoft.VisualBasic
Imports VBRUN
Imports Torravo.SULibrary
Imports Torravo.GP.Comum.modCorrecao

Partial Module modDIRF


    ''' <summary>
    ''' The helpers run sequentially, so an exception in any one stops the rest, leaving later
    ''' helpers unrun.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo_Apos2013()
        subInsertFormatacaoArquivo_Apos2013_3()
        subInsertFormatacaoArquivo_Apos2013_4()
        subInsertFormatacaoArquivo_Apos2013_5()
        subInsertFormatacaoArquivo_Apos2013_6()
        subInsertFormatacaoArquivo_Apos2013_7()
    End Sub
    ''' <summary>
    ''' Same pattern as the post-2013 entry, applied to the 2012 helpers; 2011, 2010 and 2009 below
    ''' repeat it unchanged.
    ''' </summary>
    Public Sub subInsertFormatacaoArquivo2012()
        subInsertFormatacaoArquivo2012_3()
        subInsertFormatacaoArquivo2012_4()
        subInsertFormatacaoArquivo2012_5()
        subInsertFormatacaoArquivo2012_6()
        subInsertFormatacaoArquivo2012_7()
    End Sub
    Public Sub subInsertFormatacaoArquivo2011()
        subInsertFormatacaoArquivo2011_3()
        subInsertFormatacaoArquivo2011_4()
        subInsertFormatacaoArquivo2011_5()
        subInsertFormatacaoArquivo2011_6()
        subInsertFormatacaoArquivo2011_7()
    End Sub
    Public Sub subInsertFormatacaoArquivo2010()
        subInsertFormatacaoArquivo2010_3()
        subInsertFormatacaoArquivo2010_4()
        subInsertFormatacaoArquivo2010_5()
        subInsertFormatacaoArquivo2010_6()
        subInsertFormatacaoArquivo2010_7()
    End Sub
    Public Sub subInsertFormatacaoArquivo2009()
        subInsertFormatacaoArquivo2009_3()
        subInsertFormatacaoArquivo2009_4()
        subInsertFormatacaoArquivo2009_5()
        subInsertFormatacaoArquivo2009_6()
        subInsertFormatacaoArquivo2009_7()
    End Sub
End Module
