' Holds the shop's identity and contact values, including name, company, two separators, email,
' phone and several address parts. Each is a per-language string map, and a nested CustomVariables
' section follows them. Each text property reads through GetValueLocalizedString and writes
' through SetValueLocalizedString with its own fixed key; the last property instead calls
' Configuration(Of CustomVariables).Inherit(Me) and has no setter. Keys mostly rise by one in
' declaration order from 8110577 to 8110588, but Street and Street2 use 8110827 and 8110828, and
' ZipCode, Region and Region2 use 8110821 to 8110823, so a key cannot be inferred from its
' neighbours. Nine display names start with an asterisk.
Imports Ixleza.Core.Configuration
Imports Ixleza.ElvaLia

Namespace Config.Global.Internet
    ''' <summary>
    ''' Every property in the class shares the "Tags" category except the nested CustomVariables,
    ''' which carries its own "Custom Variables" category.
    ''' </summary>
    <System.ComponentModel.Browsable(True)>
    <ConfigurableByBranch>
    Public Class Tags
        Inherits Configuration(Of Tags)

        ''' <summary>
        ''' EshopName holds key 8110577, the lowest in the class; as a SortedList keyed by language
        ''' it keeps at most one name per language.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("* EshopName")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Short name of your eshop.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property EshopName As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' The getter passes 8110577 as Integer and the setter 8110577L as Long; both must
                ' name the same number.
                Return GetValueLocalizedString(8110577)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110577L, value)
            End Set
        End Property

        ''' <summary>
        ''' Company follows at 8110578 and, like EshopName, has no second "2" variant in this class.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("* Company")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Fullname of your company.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Company As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' Each read goes back to the base helper; the class caches nothing, so a value set
                ' through Company is visible only through that helper.
                Return GetValueLocalizedString(8110578)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110578L, value)
            End Set
        End Property

        ''' <summary>
        ''' Sep uses 8110579 and is stored per language like every other tag, so each language can
        ''' carry its own separator; this class assigns it no default value.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Sep")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Separator. Default is -")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Sep As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                ' If no entry exists for a language, the result depends entirely on
                ' GetValueLocalizedString; nothing here substitutes a fallback.
                Return GetValueLocalizedString(8110579)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110579L, value)
            End Set
        End Property

        ''' <summary>
        ''' Sep2 uses 8110580 and is read and written independently of Sep.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Sep2")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("2nd Separator. Default is |")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Sep2 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110580)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110580L, value)
            End Set
        End Property

        ''' <summary>
        ''' Email, at 8110581, is paired with Email2 at 8110582; the two are separate values, and
        ''' neither is derived from the other.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("* Email")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Your main email address.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Email As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110581)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110581L, value)
            End Set
        End Property

        ''' <summary>
        ''' Email2 has no asterisk and an empty description, unlike Email; otherwise its code
        ''' matches every other text tag.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Email2")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Email2 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110582)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110582L, value)
            End Set
        End Property

        ''' <summary>
        ''' Phone uses 8110583 and Phone2 uses 8110584; the phone values follow the same
        ''' one-key-per-property rule as the emails.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("* Phone")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Your main phone number.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Phone As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110583)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110583L, value)
            End Set
        End Property

        ''' <summary>
        ''' Phone2 reads and writes key 8110584 only; changing Phone leaves it untouched.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Phone2")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Phone2 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110584)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110584L, value)
            End Set
        End Property

        ''' <summary>
        ''' Address, at 8110585, is stored separately from Street, City, ZipCode and Region; nothing
        ''' in this class builds the full address from those parts or splits it into them, so they
        ''' can disagree.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("* Address")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Your full address. Street with number, City and Postal Code.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Address As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110585)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110585L, value)
            End Set
        End Property

        ''' <summary>
        ''' Address2 uses 8110586; the next key in the sequence, 8110587, goes to City, because
        ''' Street, which is declared between them, sits outside the run.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Address2")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Address2 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110586)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110586L, value)
            End Set
        End Property

        ''' <summary>
        ''' Street breaks the sequence with 8110827; a property added after Region2 cannot take the
        ''' next free number in the 811058x run without checking these higher keys first.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("* Street")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Only street with number.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Street As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110827)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110827L, value)
            End Set
        End Property

        ''' <summary>
        ''' Street2 uses 8110828, one above Street, and keeps its own per-language entries.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Street2")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Street2 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110828)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110828L, value)
            End Set
        End Property

        ''' <summary>
        ''' City returns to the original run with 8110587, directly after Address2's 8110586.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("* City")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Only city.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property City As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110587)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110587L, value)
            End Set
        End Property

        ''' <summary>
        ''' City2 uses 8110588, the last key in the consecutive run that starts at EshopName.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("City2")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property City2 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110588)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110588L, value)
            End Set
        End Property

        ''' <summary>
        ''' ZipCode uses 8110821 and, like EshopName and Company, has no "2" variant here; it is
        ''' stored as a string per language, so no numeric format is checked.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("* ZipCode")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Only zipcode.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property ZipCode As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110821)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110821L, value)
            End Set
        End Property

        ''' <summary>
        ''' Region uses 8110822 and Region2 uses 8110823, both well above the 811058x run that holds
        ''' the other address fields.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("* Region")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("Only region.")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Region As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110822)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110822L, value)
            End Set
        End Property

        ''' <summary>
        ''' Region2 is the last text tag; its setter writes 8110823L, matching the getter's 8110823.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Region2")>
        <System.ComponentModel.Category("Tags")>
        <System.ComponentModel.Description("")>
        <CustomEditor(CustomEditors.LocalizedStringEditor)>
        <CustomConverter(CustomConverters.LocalizedStringConverter)>
        Public Property Region2 As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String)
            Get
                Return GetValueLocalizedString(8110823)
            End Get
            Set(value As System.Collections.Generic.SortedList(Of Ixleza.ElvaLia.Culture.Languages, String))
                SetValueLocalizedString(8110823L, value)
            End Set
        End Property

        ''' <summary>
        ''' CustomVariables is read-only and has no key of its own; it hands out the nested section
        ''' that stores the five variables under their own keys, 8110669 to 8110673.
        ''' </summary>
        <System.ComponentModel.Browsable(True)>
        <ConfigurableByBranch>
        <System.ComponentModel.DisplayName("Vlastní proměnné")>
        <System.ComponentModel.Category("Custom Variables")>
        <System.ComponentModel.Description("")>
        <CustomConverter(CustomConverters.ExpandableClassConverter)>
        Public ReadOnly Property CustomVariables As CustomVariables
            Get
                ' Inherit is called with this Tags instance on every read; edits go into the
                ' returned CustomVariables object, not into Tags.
                Return Configuration(Of CustomVariables).Inherit(Me)
            End Get
        End Property
    End Class
End Namespace
