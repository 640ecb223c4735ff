' Choices for correction items: import them into the document, skip them in invoicing, or create a
' credit note. An unset variable holds _DefaultSystemOption (0), which is hidden by
' Browsable(False) like _NA.
Imports System.ComponentModel

Namespace Documents.Orders
Public Enum CorrectionItemsBehavior
  <Browsable(False)> _NA = -1
  <Browsable(False)> _DefaultSystemOption = 0

  <Description("Vložit do dokladu")> ImportToDocument = 1
  <Description("Vynechat z fakturace")> ExcludeFromFinisher = 2
  <Description("Vytvořit dobropis")> CreateCorrectionDocument = 3
End Enum
End Namespace
