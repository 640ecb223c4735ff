Imports System.ComponentModel

Namespace Documents.Orders.Customer
''' <summary>
''' One enum covers several gateways, grouped by name prefix and value: GoPay 1–8, Klarna 9–10,
''' PayPal 11–16, Stripe 17–19. Members after Stripe_NoPaimentRequired have no explicit value, so
''' each takes the previous value plus one: Przelewy24_Success0 = 20, Przelewy24_Verified1 = 21,
''' Przelewy24_Completed2 = 22, Przelewy24_Returned3 = 23, PayOut_Processing = 24,
''' PayOut_RequiresCapture = 25, PayOut_Succeeded = 26, PayOut_Expired = 27. The digit at the end of
''' each Przelewy24 name is not its value. Inserting, deleting or reordering any member before or
''' among these implicit ones shifts every value after it, so an integer saved earlier would then
''' name a different status. New members keep existing values only if they are appended at the end
''' or given an explicit value. Converting an integer to this enum does not check the range, so 28
''' or higher becomes an unnamed status without any error.
''' </summary>
Public Enum PaymentGatewayStatus
  ''' <summary>
  ''' _NA is -1, while an unset field holds 0, which names no gateway state. A fresh value therefore
  ''' reads as neither _NA nor any status.
  ''' </summary>
  <Description("(nenastaveno)")> _NA = -1

  ''' <summary>
  ''' Platba je založena, ale ještě nebyla zaplacena. Možné další stavy jsou: PAID, CANCELED, TIMEOUTED.
  ''' </summary>
  <Description("Platba založena")> GoPay_Created = 1

  ''' <summary>
  ''' Zákazník na platební bráně vybral platební metodu a potvrdil platbu. Toto je z pohledu zabezpečení povinný stav, důrazně nedoporučujeme špatně implementovat.
  ''' </summary>
  <Description("Platební metoda vybrána")> GoPay_PaymentMethodChosen = 2

  ''' <summary>
  ''' Platba byla měsíčně uhrazena zákazníkem. 
  ''' </summary>
  <Description("Platba zaplacena")> GoPay_Paid = 3

  ''' <summary>
  ''' Se zákazníkovy kartou byla provedena PAYMENT_METHOD_PAY GW API. Stav autorizace je dostupný pomocí API volání GW STATUS. Platba v tomto stavu je pravděpodobně bude dokončena pomocí API volání GW CAPTURE nebo zrušena pomocí API volání GW VOID.
  ''' </summary>
  <Description("Platba předautorizována")> GoPay_Authorized = 4

  ''' <summary>
  ''' Platba byla zrušena. Zákazník neuhradil platbu a operace již není možná dokončit.
  ''' </summary>
  <Description("Platba zrušena")> GoPay_Canceled = 5

  ''' <summary>
  '''Ukončení odesílatelem – platba přestala být platná.  Zákazník neuhradil platbu a operace již není možná dokončit.
  ''' </summary>
  <Description("Vypršelá platnost platby")> GoPay_Timeouted = 6

  ''' <summary>
  ''' Platba byla uhrazena a následně byla zcela vrácena zákazníkovy. Nelze dále provádět žádné finanční operace.
  ''' </summary>
  <Description("Platba refundována")> GoPay_Refunded = 7

  ''' <summary>
  ''' Platba byla uhrazena a následně byla částečně refundována zákazníkovy prostřednictvím volání GW API REFUND. Platba nemůže být dokončena pomocí API volání GW CAPTURE.
  ''' </summary>
  <Description("Platba částečně refundována")> GoPay_PartiallyRefunded = 8

  ''' <summary>
  ''' Klarna nepotvrdí objednávku
  ''' </summary>
  <Description("Platba nedokončena")> Klarna_Incomplete = 9

  ''' <summary>
  ''' Klarna potvrdí objednávku a je možné dodat zboží zákazníkovi
  ''' </summary>
  <Description("Platba dokončena")> Klarna_Complete = 10

  ''' <summary>
  ''' Pokud máte více požadavků na vytvoření objednávky. Při opakovaném využití stejného kontextu před uložením a zachováním objednávky je vrácen již existující identifikátor objednávky. Pokud bude použit kontext po uložení objednávky, vyhodí PayPal chybu. Kontexty jsou samostatné pro jednorázová a opakovaná předplatná.
  ''' </summary>
  <Description("Objednávka byla vytvořena se zadaným kontextem.")> PayPal_Created = 11

  ''' <summary>
  ''' Pokud máte více požadavků na vytvoření objednávky. Při opakovaném využití stejného kontextu před uložením a zachováním objednávky je vrácen již existující identifikátor objednávky. Pokud bude použit kontext po uložení objednávky, vyhodí PayPal chybu. Kontexty jsou samostatné pro jednorázová a opakovaná předplatná.
  ''' </summary>
  <Description("Objednávka byla uložena a přetrvala.")> PayPal_Saved = 12

  ''' <summary>
  ''' Pokud máte více požadavků na vytvoření objednávky. Při opakovaném využití stejného kontextu před uložením a zachováním objednávky je vrácen již existující identifikátor objednávky. Pokud bude použit kontext po uložení objednávky, vyhodí PayPal chybu. Kontexty jsou samostatné pro jednorázová a opakovaná předplatná.
  ''' </summary>
  <Description("Zákazník schválil platbu prostřednictvím peněženky PayPal nebo jiné formy platby pro hosty nebo neznačkové platby.")> PayPal_Approved = 13

  ''' <summary>
  ''' Objednávku nelze dokončit, protože všechny její nákupní jednotky jsou neplatné. Neúspěšné autorizace nechávají nákupní jednotky neplatné a objednávku v tomto stavu.
  ''' </summary>
  <Description("Všechny nákupní jednotky v objednávce jsou neplatné.")> PayPal_Voided = 14

  ''' <summary>
  ''' Nákupní jednotka v objednávce byla zachycena. Platba byla autorizována nebo byla autorizovaná platba pro objednávku a zachycena.
  ''' </summary>
  <Description("Platba byla autorizována nebo byla autorizovaná platba pro objednávku a zachycena.")> PayPal_Completed = 15

  ''' <summary>
  ''' Objednávka vyžaduje akci ze strany plátce, jako je schválení platebního zdroje.
  ''' </summary>
  <Description("Objednávka vyžaduje akci ze strany plátce.")> PayPal_PayerActionRequired = 16

  ''' <summary>
  ''' Platební prostředky z této Checkout relace byly účtovány a jsou k dispozici na vašem účtu.
  ''' </summary>
  <Description("Platební prostředky jsou k dispozici na vašem účtu.")> Stripe_Paid = 17

  ''' <summary>
  ''' Platební prostředky z této Checkout relace byly účtovány a nejsou ještě k dispozici na vašem účtu. Platba blesky, čeky a bankovními účty vždy začíná tímto stavem.
  ''' </summary>
  <Description("Platební prostředky na vašem účtu ještě nejsou k dispozici.")> Stripe_Unpaid = 18

  ''' <summary>
  ''' Platební iniciátor ukázal úmysl nastavit platební metodu pro off-session účtování, jako část upgrade předplatného nebo shromažďování podrobností kreditní karty pro pozdější použití v jednoduchém režimu.Protože není očekáván žádný bezprostřední způsob platby, je stav Checkout relace nastaven na no_payment_required. Pokud relace v režimu nastavení byla použita ke nastavení metody platby na zákaznící kartě, poté PaymentIntent nebo SetupIntent dosáhne stavu úspěchu, relace Checkout bude mít stav complete. V našem systému bude vždy jen jedna z těchto Intent. Pokud začíná jako SetupIntent, bude vyšší metoda CAPTURE primárně provádět v Stripe provozovně.
  ''' </summary>
  <Description("Relace Checkout je v režimu nastavení a v tuto chvíli nevyžaduje platbu.")> Stripe_NoPaimentRequired = 19

  ''' <summary>
  ''' Transakce zpracována bez problému.
  ''' </summary>
  <Description("Vše proběhlo jak má.")> Przelewy24_Success0

  ''' <summary>
  ''' Platba verifikována.
  ''' </summary>
  <Description("Platba verifikována.")> Przelewy24_Verified1

  ''' <summary>
  ''' Transakce zakončena
  ''' </summary>
  <Description("Platba dokončena.")> Przelewy24_Completed2

  ''' <summary>
  ''' Platba navrácena
  ''' </summary>
  <Description("Platba navrácena.")> Przelewy24_Returned3

  ''' <summary>
  ''' Vytvořen platební formulář a připraven k podpisu
  ''' </summary>
  <Description("Vytvořen platební formulář.")> PayOut_Processing

  ''' <summary>
  ''' Potřeba vykonat dodatečnou akci, která je buď automatická, nebo vyžaduje interakci zákazníka, aby mohla být dokončena.
  ''' </summary>
  <Description("Vyžadována další autorizace.")> PayOut_RequiresCapture

  ''' <summary>
  ''' Dokončena transakce z checkoutu.
  ''' </summary>
  <Description("Vytvořena transakce z checkoutu.")> PayOut_Succeeded

  ''' <summary>
  ''' Vytvoření transakce z checkoutu vypršelo.
  ''' </summary>
  <Description("Vytvoření transakce vypršelo.")> PayOut_Expired

  <Description("Platba selhala.")> PayOut_Failed

  <Description("Platba zrušena.")> PayOut_Cancelled

  <Description("Platba založena.")> Przelewy24_Created

  <Description("Platba nedokončena.")> Przelewy24_NotComplete

End Enum
End Namespace
