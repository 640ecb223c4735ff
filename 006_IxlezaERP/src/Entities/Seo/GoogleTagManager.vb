Imports Newtonsoft.Json
Namespace Entities.Seo
''' <summary>
''' Module Google tag manager
''' </summary>
<Serializable>
Public Class GoogleTagManager
    ''' <summary>
    ''' ID kontajneru, v ktorom budú dáta z EshopStudia odosielané
    ''' </summary>
    ''' <returns></returns>
    Public Property ID As String
    ''' <summary>
    ''' Objekt dataLayer <br/>
    ''' <list type="bullet">
    ''' <item>Určuje, či sú dáta z eshopu o návšteve, pridaní a odobraní položky z košíka, objednaní a zobrazenia detailu produktu odosielané pre Google tag manager</item>
    ''' <item>dataLayer obsahuje dáta o produktoch</item>
    ''' </list>
    ''' 
    ''' </summary>
    ''' <returns></returns>
    Public Property IsDataLayerEnabled As Boolean
    ''' <summary>
    ''' Obchod stanovený ako default, definuje položka affiliation dataLayer<br/>
    ''' <list type="bullet">
    ''' <item>Ak eshop negeneruje pole affiliation pre každý produkt a hodnota položky affiliation pre eshop je rovná hodnote položky DefaultAffiliation</item>
    ''' <item>Ak eshop (konkrétny pobočka obchodu) negeneruje pri objednaní produktov pole affiliation pre každý produkt a hodnota položky affiliation v dataLayer nie je rovná hodnote DefaultAffiliation, tak sa eshop nepovažuje za elektronický obchod pobočky ale patrí iba jednému obchodu – definovanie je treba zaradiť do kategórie produktov daného obchodu (názov v Google Analytics).</item>
    ''' </list>
    '''   
    ''' </summary>
    ''' <returns></returns>
    Public Property DefaultAffiliation As String
    ''' <summary>
    ''' Určuje formát pre položky typu datum v objekte dataLayer  (napr. birthDate,datePurchased  )
    ''' napr. "dd.MM.yyyy HH:mm:ss"
    ''' </summary>
    ''' <returns></returns>
    Public Property DataLayerDateTimeFormat As String
    ''' <summary>
    ''' Určuje, či sa do dataLayer vloží v položke productVolume text z identifikátora A z objednanej položky. 
    ''' Napr. Identifikátor A »Applikácia 1« sa vo vzorci použije ako {A}. Možno k nej zostaviť text »I-am-product-{A}«. Z dátového modelu sa potom položka productVolume naplní textom »I-am-product-Applikácia 1«
    ''' </summary>
    ''' <returns></returns>
    Public Property IsProductVolumeFromIdentifierAEnabled As Boolean
    ''' <summary>
    ''' Leaves every setting at its default. ID, DefaultAffiliation and DataLayerDateTimeFormat
    ''' start as Nothing, and both switches start as False, so the dataLayer and productVolume
    ''' options are off until set. Newtonsoft.Json uses this public parameterless constructor when
    ''' deserializing and sets only the properties present in the JSON, so any missing ones keep
    ''' these defaults.
    ''' </summary>
    Public Sub New()

    End Sub

End Class
End Namespace
