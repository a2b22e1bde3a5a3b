' Shared state: the RoboTX device handle, first-loop flags per working cycle, found com channel
' names, and the sample table filled by WorkingCycle001.
Namespace RoboTX_MelvoVex
Module modGlobalVar

  Public glFtHdl As Object

  Public glWC001FirstLoop As Boolean
  Public glWC002FirstLoop As Boolean
  Public glWC003FirstLoop As Boolean

  Public glThreadComConOK As Boolean

  Public glComChannels(100) As String

  Public glComSelectionMod As String

  Public glDataCol(20000, 8) As Byte
  Public glDataColMax As Integer

End Module
End Namespace
