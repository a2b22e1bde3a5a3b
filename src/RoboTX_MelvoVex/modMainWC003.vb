' Defines the third working cycle and its init routine, both with empty bodies.
Namespace RoboTX_MelvoVex
Module modMainWC003

  Public Sub WorkingCycle003()

  End Sub

  Public Sub WorkingCycle003Init()

  End Sub

End Module
End Namespace
