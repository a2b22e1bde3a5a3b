' Both the third working cycle and its init routine have empty bodies, so calling them does
' nothing.
Namespace RoboTX_Ctrl_FENRATRA
Module modMainWC003


    '--------------------------------------
    Public Sub WorkingCycle003()

    End Sub

    Public Sub WorkingCycle003Init()

    End Sub


End Module
End Namespace
