' Defines the second working cycle and its init routine, both with empty bodies.
Namespace RoboTX_MelvoVex
Module modMainWC002

  Public Sub WorkingCycle002()

  End Sub

  Public Sub WorkingCycle002Init()

  End Sub

End Module
End Namespace
