' Reclamation contract: a Session, an ID, and new, loaded and edited flags, with SQLLoad and two
' SQLStore overloads, one of which takes a Session.
Imports System

Namespace Documents.Reclamations
Public Interface iReclamation
  Property CSI As Session

  ReadOnly Property ID As Integer
  ReadOnly Property IsNew As Boolean

  Property Loaded As Boolean
  ReadOnly Property Edited As Boolean

  Sub SQLLoad()
  Sub SQLStore()
  Sub SQLStore(CSI As Session)
End Interface
End Namespace
