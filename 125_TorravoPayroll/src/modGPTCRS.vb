' Provides one public routine that calls twenty-one numbered routines one after another, so
' callers start all of them with a single call.
Partial Friend Module modGPTCRS
    Public Sub CarregaDisciplina()

        ' The calls run in ascending order, and an exception raised by any one skips all the calls
        ' after it.
        CarregaDisciplina1()
        CarregaDisciplina2()
        CarregaDisciplina3()
        CarregaDisciplina4()
        CarregaDisciplina5()
        CarregaDisciplina6()
        CarregaDisciplina7()
        CarregaDisciplina8()
        CarregaDisciplina9()
        CarregaDisciplina10()
        CarregaDisciplina11()
        CarregaDisciplina12()
        CarregaDisciplina13()
        CarregaDisciplina14()
        CarregaDisciplina15()
        CarregaDisciplina16()
        CarregaDisciplina17()
        CarregaDisciplina18()
        CarregaDisciplina19()
        CarregaDisciplina20()
        CarregaDisciplina21()

    End Sub

End Module
