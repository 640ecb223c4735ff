' Reclamation workflow steps with Czech labels. Values 1 to 3 are the common steps, each
' resolution branch has its own hundreds block, and Done is 999, above every other step.
Imports System.ComponentModel

Namespace Documents.Reclamations
''' <summary>
''' _NA is 0, so an unset variable means no step.
''' </summary>
Public Enum ReclamationSteps
  <Description("(není)")> _NA = 0

  <Description("Přijmout reklamaci ")> Accept = 1
  <Description("Posoudit reklamaci")> Assess = 2
  <Description("Rozhodnout o řešení")> Solve = 3

  '2 - reklamace dobropis
  <Description("Vystavit dobropis")> CreditNoteCreate = 401
  ''' <summary>
  ''' Within a branch, values rise by one per step in label order. The credit note branch runs 401
  ''' create, 402 send, 403 wait for the confirmed note, 404 settle.
  ''' </summary>
  <Description("Odeslat dobropis")> CreditNoteSend = 402
  <Description("Čekání na potvrzený dobropis")> CreditNoteWaitForSignature = 403
  <Description("Proplatit dobropis")> CreditNoteSettle = 404


  '3 - reklamace oprava
  <Description("Odeslat na opravu")> RepairSend = 501
  ''' <summary>
  ''' The repair branch runs RepairSend 501, RepairWaitFor 502, then RepairSendBack 503. Exchange
  ''' and return each have a single step, 601 and 701.
  ''' </summary>
  <Description("Čekání na opravené zboží")> RepairWaitFor = 502
  <Description("Odeslat opr. zboží zákazníkovi")> RepairSendBack = 503

  '4 - reklamace vymena
  <Description("Odeslat vyměněné zboží zákazníkovi")> ExchangeSendBack = 601

  '5 - reklamace vraceni
  <Description("Vrátit zboží zákazníkovi")> ReturnSendBack = 701

  '6 - konec reklamace
  <Description("Vyřízeno")> Done = 999
End Enum
End Namespace
