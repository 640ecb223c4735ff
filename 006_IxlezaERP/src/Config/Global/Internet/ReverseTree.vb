' Declares branch-configurable settings sections that hold localized page metadata (meta title,
' meta description and page heading) for TecDoc catalogue pages, arranged as a two-level tree.
' ReverseTree, TecDocPersonalVehicle and TecDocCommercialVehicle are parent sections: each of
' their read-only properties returns a child section obtained from Configuration(Of
' T).Inherit(Me). The leaf sections expose three localized string properties each, read and
' written through the inherited GetValueLocalizedString and SetValueLocalizedString pair under an
' integer key, so these classes keep no fields of their own. System.ComponentModel attributes set
' how each property shows in a property grid; the custom editor and converter attributes pick its
' editing and conversion, and ConfigurableByBranch marks what may be set per branch.
Imports System.ComponentModel
Imports Ixleza.Configuration.Data
Imports Ixleza.Configuration
Imports Ixleza.Configuration.Converters
Imports Ixleza.Configuration.Editors
Imports Ixleza.ElvaLia.Culture

Namespace Config.Global.Internet

''' <summary>
''' Configuration class for reverse TecDoc tree.
''' </summary>
''' <seealso cref="Configuration(Of ReverseTree)" />
<Browsable(True),
 ConfigurableByBranch()>
Public Class ReverseTree
    Inherits Configuration(Of ReverseTree)

    ''' <summary>
    ''' Manufacturer child of the reverse tree. Browsable(True) lets a property grid show it,
    ''' DisplayName "Výběr výrobce" (manufacturer selection) is its label, and Category "TecDoc"
    ''' groups it with its four siblings; the empty Description leaves no help text.
    ''' ExpandableClassConverter is the converter chosen for presenting the nested section.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr výrobce"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Manufacturer As ReverseTecDocManufacturer
        Get
            ' The getter keeps nothing itself; it returns whatever Configuration(Of
            ' ReverseTecDocManufacturer).Inherit gives for the current instance. Being ReadOnly,
            ' the section cannot be replaced, so values are changed through its own setters, for
            ' example tree.Manufacturer.Title.
            Return Configuration(Of ReverseTecDocManufacturer).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Model child, labelled "Výběr modelu" (model selection); same attribute set as Manufacturer,
    ''' so it lands in the same "TecDoc" category of the grid.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr modelu"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Model As ReverseTecDocModel
        Get
            ' The type argument picks which section class Inherit produces; when copying this
            ' pattern keep it identical to the declared property type.
            Return Configuration(Of ReverseTecDocModel).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Engine child, labelled "Výběr motoru" (engine selection), built the same way as the two
    ''' properties above.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr motoru"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Engine As ReverseTecDocEngine
        Get
            ' Resolved through Inherit with the current section as argument, like every child
            ' getter in the parent classes here.
            Return Configuration(Of ReverseTecDocEngine).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Construction group child, labelled "Výběr konstrukční skupiny" (construction group
    ''' selection).
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr konstrukční skupiny"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property ConstructionGroup As ReverseTecDocConstructionGroup
        Get
            ' Returns the ReverseTecDocConstructionGroup section; its three localized strings are
            ' edited through that section, not here.
            Return Configuration(Of ReverseTecDocConstructionGroup).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Products child, labelled "Výběr produktů" (product selection); it is the last of the five
    ''' reverse-tree sections, and unlike the personal and commercial vehicle parents there is no
    ''' product detail child here.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr produktů"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Products As ReverseTecDocProducts
        Get
            ' Same Inherit call pattern; nothing is cached in this class between reads.
            Return Configuration(Of ReverseTecDocProducts).Inherit(Me)
        End Get
    End Property


End Class

''' <summary>
''' Configuration class for reverse tecDoc manufacturers.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class ReverseTecDocManufacturer
    Inherits Configuration(Of ReverseTecDocManufacturer)
    ''' <summary>
    ''' Meta title for the reverse manufacturer page. The value is a SortedList keyed by Languages,
    ''' holding one string per language, kept in key order. LocalizedStringEditor and
    ''' LocalizedStringConverter are the editor and converter the attributes select for such
    ''' per-language lists.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc Manufacturer"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' No backing field: the getter returns what GetValueLocalizedString yields for key
            ' 8110928, and the setter below must pass the same key, otherwise writes would go to a
            ' different key than reads come from.
            Return GetValueLocalizedString(8110928)
        End Get
        Set(value As SortedList(Of Languages, String))
            ' The whole list is passed to SetValueLocalizedString; what happens to languages
            ' absent from the list is decided by that base method.
            SetValueLocalizedString(8110928, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the reverse manufacturer page, stored under its own key so it never
    ''' shares a value with Title or ContentTitle.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc Manufacturer"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Reads key 8110929; each property in this file uses a key no other property uses, and
            ' reusing one would bind two properties to the same key.
            Return GetValueLocalizedString(8110929)
        End Get
        Set(value As SortedList(Of Languages, String))
            ' Writes under the same key the getter reads.
            SetValueLocalizedString(8110929, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading ("Nadpis stránky") for the reverse manufacturer page, distinct from the meta
    ''' title shown in Title.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc Manufacturer"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110930 is read here and written in the setter below; keep the two in step when
            ' editing.
            Return GetValueLocalizedString(8110930)
        End Get
        Set(value As SortedList(Of Languages, String))
            ' Setter counterpart of the getter above, storing under the same key.
            SetValueLocalizedString(8110930, value)
        End Set
    End Property
End Class

''' <summary>
''' Configuration class for reverse TecDoc model.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class ReverseTecDocModel
    Inherits Configuration(Of ReverseTecDocModel)
    ''' <summary>
    ''' Reverse model section, meta title. Same editor and converter as the manufacturer section;
    ''' only the Category "TecDoc Model" and the key differ.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc Model"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110931, which must match the setter below.
            Return GetValueLocalizedString(8110931)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110931, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the reverse model page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc Model"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Getter and setter share key 8110932.
            Return GetValueLocalizedString(8110932)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110932, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the reverse model page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc Model"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110933 belongs to this property alone.
            Return GetValueLocalizedString(8110933)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110933, value)
        End Set
    End Property
End Class

''' <summary>
''' Configuration class for reverse TecDoc engine.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class ReverseTecDocEngine
    Inherits Configuration(Of ReverseTecDocEngine)
    ''' <summary>
    ''' Reverse engine section, meta title, grouped under "TecDoc Engine" in a property grid.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc Engine"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110934; the setter uses the same key.
            Return GetValueLocalizedString(8110934)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110934, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the reverse engine page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc Engine"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Key 8110935, shared only by this getter and its setter.
            Return GetValueLocalizedString(8110935)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110935, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the reverse engine page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc Engine"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110936; editing only one side of the pair would split reads from writes.
            Return GetValueLocalizedString(8110936)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110936, value)
        End Set
    End Property
End Class

''' <summary>
''' Configuration class for reverse TecDoc construction group.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class ReverseTecDocConstructionGroup
    Inherits Configuration(Of ReverseTecDocConstructionGroup)
    ''' <summary>
    ''' Reverse construction group section, meta title, under category "TecDoc construction group".
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc construction group"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110937, written by the setter below.
            Return GetValueLocalizedString(8110937)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110937, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the reverse construction group page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc construction group"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Key 8110938 for both accessors.
            Return GetValueLocalizedString(8110938)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110938, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the reverse construction group page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc construction group"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110939, read here and written below.
            Return GetValueLocalizedString(8110939)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110939, value)
        End Set
    End Property
End Class

''' <summary>
''' Configuration class for reverse TecDoc products.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class ReverseTecDocProducts
    Inherits Configuration(Of ReverseTecDocProducts)
    ''' <summary>
    ''' Reverse products section, meta title, under category "TecDoc products".
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc products"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110940; the setter below writes the same key.
            Return GetValueLocalizedString(8110940)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110940, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the reverse products page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc products"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Key 8110941 for both accessors.
            Return GetValueLocalizedString(8110941)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110941, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the reverse products page; the last reverse-tree key is used here.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc products"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110942, read here and written in the setter below.
            Return GetValueLocalizedString(8110942)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110942, value)
        End Set
    End Property
End Class

''' <summary>
''' Configuration class for TecDoc personal vehicle.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class TecDocPersonalVehicle
    Inherits Configuration(Of TecDocPersonalVehicle)

    ''' <summary>
    ''' Personal vehicle parent: same five children as ReverseTree plus ProductDetail, but each
    ''' child is a separate class with its own keys, so editing TecDocManufacturer.Title leaves
    ''' ReverseTecDocManufacturer.Title untouched.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr výrobce"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Manufacturer As TecDocManufacturer
        Get
            ' Child obtained through Configuration(Of TecDocManufacturer).Inherit with the current
            ' section as argument.
            Return Configuration(Of TecDocManufacturer).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Model child of the personal vehicle tree.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr modelu"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Model As TecDocModel
        Get
            ' Same Inherit pattern; the type argument equals the property type.
            Return Configuration(Of TecDocModel).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Engine child of the personal vehicle tree.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr motoru"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Engine As TecDocEngine
        Get
            ' Returns the TecDocEngine section for the current instance.
            Return Configuration(Of TecDocEngine).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Construction group child of the personal vehicle tree.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr konstrukční skupiny"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property ConstructionGroup As TecDocConstructionGroup
        Get
            ' Returns the TecDocConstructionGroup section through Inherit.
            Return Configuration(Of TecDocConstructionGroup).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Products child of the personal vehicle tree.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr produktů"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Products As TecDocProducts
        Get
            ' Returns the TecDocProducts section through Inherit.
            Return Configuration(Of TecDocProducts).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Product detail child, labelled "Detail produktu" (product detail); this sixth section has no
    ''' counterpart in ReverseTree.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Detail produktu"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property ProductDetail As TecDocProductDetail
        Get
            ' Returns the TecDocProductDetail section through Inherit, like the five getters
            ' above.
            Return Configuration(Of TecDocProductDetail).Inherit(Me)
        End Get
    End Property

End Class
''' <summary>
''' Configuration class for TecDoc manufacturer.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class TecDocManufacturer
    Inherits Configuration(Of TecDocManufacturer)
    ''' <summary>
    ''' Personal vehicle manufacturer page, meta title, as a per-language SortedList.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc Manufacturer"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110601; this key set for the personal vehicle sections lies apart from
            ' the reverse-tree keys, so the two trees never overlap.
            Return GetValueLocalizedString(8110601)
        End Get
        Set(value As SortedList(Of Languages, String))
            ' Writes the same key the getter reads.
            SetValueLocalizedString(8110601, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the manufacturer page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc Manufacturer"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Key 8110602 for both accessors.
            Return GetValueLocalizedString(8110602)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110602, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the manufacturer page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc Manufacturer"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110603, read here and written below.
            Return GetValueLocalizedString(8110603)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110603, value)
        End Set
    End Property
End Class
''' <summary>
''' Configuration class for TecDoc model.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class TecDocModel
    Inherits Configuration(Of TecDocModel)
    ''' <summary>
    ''' Model page, meta title, under category "TecDoc Model".
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc Model"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110604, matched by the setter.
            Return GetValueLocalizedString(8110604)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110604, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the model page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc Model"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Key 8110605 for both accessors.
            Return GetValueLocalizedString(8110605)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110605, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the model page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc Model"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110606, read here and written below.
            Return GetValueLocalizedString(8110606)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110606, value)
        End Set
    End Property
End Class
''' <summary>
''' Configuration class for TecDoc engine.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class TecDocEngine
    Inherits Configuration(Of TecDocEngine)
    ''' <summary>
    ''' Engine page, meta title, under category "TecDoc Engine".
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc Engine"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110607, matched by the setter.
            Return GetValueLocalizedString(8110607)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110607, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the engine page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc Engine"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Key 8110608 for both accessors.
            Return GetValueLocalizedString(8110608)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110608, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the engine page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc Engine"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110609, read here and written below.
            Return GetValueLocalizedString(8110609)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110609, value)
        End Set
    End Property
End Class

''' <summary>
''' Personal vehicle construction group section, with the same class-level Browsable and
''' ConfigurableByBranch attributes as the other leaf sections, holding the same three localized
''' strings.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class TecDocConstructionGroup
    Inherits Configuration(Of TecDocConstructionGroup)
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc construction group"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110610, matched by the setter.
            Return GetValueLocalizedString(8110610)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110610, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the construction group page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc construction group"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Key 8110611 for both accessors.
            Return GetValueLocalizedString(8110611)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110611, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the construction group page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc construction group"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110612, read here and written below.
            Return GetValueLocalizedString(8110612)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110612, value)
        End Set
    End Property
End Class
''' <summary>
''' Personal vehicle products section; structure matches the other leaves, only the category and
''' keys differ.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class TecDocProducts
    Inherits Configuration(Of TecDocProducts)
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc products"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110613, matched by the setter.
            Return GetValueLocalizedString(8110613)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110613, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the products page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc products"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Key 8110614 for both accessors.
            Return GetValueLocalizedString(8110614)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110614, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the products page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc products"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110615, read here and written below.
            Return GetValueLocalizedString(8110615)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110615, value)
        End Set
    End Property
End Class

''' <summary>
''' Product detail section, reached from TecDocPersonalVehicle.ProductDetail and grouped under
''' "TecDoc product detail".
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class TecDocProductDetail
    Inherits Configuration(Of TecDocProductDetail)
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta title"),
     Category("TecDoc product detail"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Title As SortedList(Of Languages, String)
        Get
            ' Reads key 8110616, matched by the setter.
            Return GetValueLocalizedString(8110616)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110616, value)
        End Set
    End Property
    ''' <summary>
    ''' Meta description for the product detail page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Meta description"),
     Category("TecDoc product detail"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property Description As SortedList(Of Languages, String)
        Get
            ' Key 8110617 for both accessors.
            Return GetValueLocalizedString(8110617)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110617, value)
        End Set
    End Property
    ''' <summary>
    ''' Page heading for the product detail page.
    ''' </summary>
    <Browsable(True),
     ConfigurableByBranch(),
     DisplayName("Nadpis stránky"),
     Category("TecDoc product detail"),
     Description("")>
    <CustomEditor(CustomEditors.LocalizedStringEditor)>
    <CustomConverter(CustomConverters.LocalizedStringConverter)>
    Public Property ContentTitle As SortedList(Of Languages, String)
        Get
            ' Key 8110618, the last key of the personal vehicle set.
            Return GetValueLocalizedString(8110618)
        End Get
        Set(value As SortedList(Of Languages, String))
            SetValueLocalizedString(8110618, value)
        End Set
    End Property
End Class

''' <summary>
''' Configuration class for TecDoc CommercialVehicle.
''' </summary>
<Browsable(True),
 ConfigurableByBranch()>
Public Class TecDocCommercialVehicle
    Inherits Configuration(Of TecDocCommercialVehicle)

    ''' <summary>
    ''' Commercial vehicle parent with six children mirroring TecDocPersonalVehicle; its first three
    ''' are grouped under category "TecDoc Commercial".
    ''' </summary>
    <Browsable(true),
    ConfigurableByBranch(),
    DisplayName("Výběr výrobce"),
    Category("TecDoc Commercial"),
    Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Manufacturer As TecDocCommercialVehicleManufacturer
        Get
            ' Child obtained through Configuration(Of TecDocCommercialVehicleManufacturer).Inherit
            ' with the current section as argument.
            Return Configuration(Of TecDocCommercialVehicleManufacturer).Inherit(Me)
        End Get
    End Property

    ''' <summary>
    ''' Model child of the commercial vehicle tree, also under "TecDoc Commercial".
    ''' </summary>
    <Browsable(true),
    ConfigurableByBranch(),
    DisplayName("Výběr modelu"),
    Category("TecDoc Commercial"),
    Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Model As TecDocCommercialVehicleModel
        Get
            ' Same Inherit pattern as the manufacturer getter.
            Return Configuration(Of TecDocCommercialVehicleModel).Inherit(Me)
        End Get
    End Property

    ''' <summary>
    ''' Engine child of the commercial vehicle tree, last of the "TecDoc Commercial" entries.
    ''' </summary>
    <Browsable(true),
    ConfigurableByBranch(),
    DisplayName("Výběr motoru"),
    Category("TecDoc Commercial"),
    Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Engine As TecDocCommercialVehicleEngine
        Get
            ' Returns the commercial engine section through Inherit.
            Return Configuration(Of TecDocCommercialVehicleEngine).Inherit(Me)
        End Get
    End Property

    ''' <summary>
    ''' Category here is "TecDoc", so a property grid lists this entry and the two after it in a
    ''' different group from the three "TecDoc Commercial" entries above.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr konstrukční skupiny"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property ConstructionGroup As TecDocCommercialVehicleConstructionGroup
        Get
            ' Returns the commercial construction group section through Inherit.
            Return Configuration(Of TecDocCommercialVehicleConstructionGroup).Inherit(Me)
        End Get
    End Property

    ''' <summary>
    ''' Products child of the commercial vehicle tree, under category "TecDoc".
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Výběr produktů"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property Products As TecDocCommercialVehicleProducts
        Get
            ' Returns the commercial products section through Inherit.
            Return Configuration(Of TecDocCommercialVehicleProducts).Inherit(Me)
        End Get
    End Property
    ''' <summary>
    ''' Product detail child of the commercial vehicle tree, the sixth child, as in
    ''' TecDocPersonalVehicle.
    ''' </summary>
    <Browsable(true),
     ConfigurableByBranch(),
     DisplayName("Detail produktu"),
     Category("TecDoc"),
     Description("")>
    <CustomConverter(CustomConverters.ExpandableClassConverter)>
    Public ReadOnly Property ProductDetail As TecDocCommercialVehicleProductDetail
        Get
            ' Returns the commercial product detail section through Inherit, completing the six
            ' children.
            Return Configuration(Of TecDocCommercialVehicleProductDetail).Inherit(Me)
        End Get
    End Property

End Class
End Namespace
