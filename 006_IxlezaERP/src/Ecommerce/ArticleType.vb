' Kinds of shop article: plain text, terms and conditions, or reclamation policy. An unset
' variable reads as PlainText.
Imports System.ComponentModel

Namespace Ecommerce
Public Enum ArticleType
  <Description("Článek")> PlainText = 0
  <Description("Všeobecné obchodní podmínky")> TermsConditions = 1
  <Description("Reklamační řád")> ReclamationPolicy = 2
End Enum
End Namespace
