' Holds the user-account settings for activity monitoring, automatic program termination,
' new-account validity and automatic archiving. Each one is stored under its own numeric key
' through the keyed accessors inherited from Configuration(Of User). Every getter passes a
' fallback value except the termination-exception list, which is read and written as a List(Of
' Integer). The ComponentModel attributes, together with the custom converter and editor on that
' list, control how a property grid shows and edits the values.
Imports System.ComponentModel
Imports Ixleza.ERP.Config.Global.Users
Imports Ixleza.ElvaLia.General
Namespace Config.Global
Namespace Users
Public Class User
    Inherits Configuration(Of User)
    <DisplayName("Zapnout systém sledování aktivity")>
    <Category("Sledování aktivity")>
    <Description("(vyžadován restart u ostatních uživatelů)")>
    Public Property UserActivityMonitor As Boolean
        Get
            Return GetValueBoolean(800010001, False)
        End Get
        Set
            SetValueBoolean(800010001, Value)
        End Set
    End Property
    <DisplayName("Automaticé ukončení programu při neaktivitě")>
    <Category("Sledování aktivity")>
    <Description("(vyžadován restart u ostatních uživatelů)")>
    Public Property UserActivityMonitorAutoTerminateEnabled As Boolean
        Get
            ' This flag falls back to False on its own key, separate from UserActivityMonitor.
            ' Nothing in this class ties the two flags together.
            Return GetValueBoolean(800010002, False)
        End Get
        Set
            SetValueBoolean(800010002, Value)
        End Set
    End Property

    <DisplayName("Automaticé ukončení programu při neaktivitě (doba v sekundách)")>
    <Category("Sledování aktivity")>
    <Description("(vyžadován restart u ostatních uživatelů)")>
    Public Property UserActivityMonitorAutoTerminateInterval As Integer
        Get
            ' The fallback of 3600 is one hour, since the display name gives the unit as seconds.
            Return GetValueInteger(800010003, 3600)
        End Get
        Set
            SetValueInteger(800010003, Value)
        End Set
    End Property

    <DisplayName("Automaticé ukončení programu při neaktivitě (vyjímky)")>
    <Category("Sledování aktivity")>
    <Description("(vyžadován restart u ostatních uživatelů)")>
    <CustomConverter(CustomConverters.UsersConverter)>
    <CustomEditor(CustomEditors.UsersEditor)>
    Public Property UserActivityMonitorAutoTerminateExceptions As List(Of Integer)
        Get
            ' Unlike the other getters, this one passes no fallback value. The UsersConverter and
            ' UsersEditor named in the attributes handle how these integers are shown and edited.
            Return GetValueIntegerList(800010004)
        End Get
        Set
            SetValueIntegerList(800010004, Value)
        End Set
    End Property


    <DisplayName("Omezit platnost nového uživatele")>
    <Category("Platnost účtu")>
    <Description("Při vytvoření nového uživatele se nastaví doba platnosti ne aktuální den plus početní dní platnosti nového účtu" & vbCrLf & "(neplatí pro skupinu Supervisor)")>
    Public Property LimitUserAccountDuration As Boolean
        Get
            Return GetValueBoolean(800010011, False)
        End Get
        Set
            SetValueBoolean(800010011, Value)
        End Set
    End Property

    <DisplayName("Délka platnosti účtu nového uživatele (dny)")>
    <Category("Platnost účtu")>
    <Description("Později lze přenastavit v kartě uživatele" & vbCrLf & "(neplatí pro skupinu Supervisor)")>
    Public Property LimitUserAccountDurationDays As Integer
        Get
            ' Falls back to 365 days. It is read alongside LimitUserAccountDuration, which is a
            ' separate Boolean key that falls back to False.
            Return GetValueInteger(800010012, 365)
        End Get
        Set
            SetValueInteger(800010012, Value)
        End Set
    End Property

    Private Sub User_ConfigurationSaved() Handles Me.ConfigurationSaved
    End Sub

    <DisplayName("Automatické archivace uživatelského účtu")>
    <Category("Automatická archivace")>
    <Description("")>
    Public Property AutoDisableInactiveAccount As Boolean
        Get
            ' The archiving flag and its day count (fallback 365) have empty descriptions, so the
            ' property grid shows no help text for them.
            Return GetValueBoolean(800010021, False)
        End Get
        Set
            SetValueBoolean(800010021, Value)
        End Set
    End Property

    <DisplayName("Automatická archivace uživatelského účtu (dny)")>
    <Category("Automatická archivace")>
    <Description("")>
    Public Property AutoDisableInactiveAccountDays As Integer
        Get
            Return GetValueInteger(800010022, 365)
        End Get
        Set
            SetValueInteger(800010022, Value)
        End Set
    End Property

End Class

End Namespace

End Namespace
