' Holds five per-language text values that an administrator fills in and that a property grid
' shows together under one category. Each property reads through the inherited
' GetValueLocalizedString helper and writes through SetValueLocalizedString, passing a fixed
' number that tells the base class which stored value is meant. The class declares no fields, so
' all state sits behind those two helpers. Within each property the getter and the setter carry
' the same number, and the five numbers run in declaration order from 8110669 to 8110673.
Imports Ixleza.Core.Configuration
Imports Ixleza.ElvaLia

Namespace Config.Global.Internet
    ''' <summary>
    ''' Inheriting Configuration(Of CustomVariables) supplies the value helpers and the shared
    ''' Inherit method; Tags uses that method to expose this class as its nested custom-variables
    ''' section.
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    Public Class CustomVariables
        Inherits Configuration(Of CustomVariables)

        ''' <summary>
        ''' The value is a SortedList keyed by language, so it holds at most one string per
        ''' language, kept in the order of the Languages enum; calling SortedList.Add a second time
        ''' for the same language throws, while assigning through the indexer replaces the entry.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Proměnná var1")>
        <System.ComponentModel.Category("Custom Variables")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Variable1 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' The getter passes 8110669 as an Integer literal and the setter passes 8110669L
                ' as a Long; both name the same number, so if the key changes here it must change
                ' in the setter too.
                Return GetValueLocalizedString(8110669)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110669L, value)
            End Set
        End Property

        ''' <summary>
        ''' Variable2 uses 8110670, one above Variable1; no other property in these files reuses any
        ''' of the five keys in this class.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Proměnná var2")>
        <System.ComponentModel.Category("Custom Variables")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Variable2 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' Reading Variable2 gives whatever the base helper holds for 8110670; this class
                ' sets no default of its own.
                Return GetValueLocalizedString(8110670)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110670L, value)
            End Set
        End Property

        ''' <summary>
        ''' Variable3 follows the same pattern under key 8110671.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Proměnná var3")>
        <System.ComponentModel.Category("Custom Variables")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Variable3 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110671)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110671L, value)
            End Set
        End Property

        ''' <summary>
        ''' Variable4 follows the same pattern under key 8110672.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Proměnná var4")>
        <System.ComponentModel.Category("Custom Variables")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Variable4 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110672)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110672L, value)
            End Set
        End Property

        ''' <summary>
        ''' Variable5 takes the last key of the run, 8110673; a sixth variable would need a number
        ''' unused by every other property.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Proměnná var5")>
        <System.ComponentModel.Category("Custom Variables")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Variable5 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110673)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110673L, value)
            End Set
        End Property
    End Class
End Namespace
