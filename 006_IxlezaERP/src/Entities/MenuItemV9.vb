' Represents a node of a menu tree. Each item points upward both by ParentID and by a direct
' ParentItem reference, and downward through Children. The constructors only copy their arguments,
' so whoever builds the tree must keep ParentID, ParentItem and the parent's Children consistent.
' MenuItemType names the kind of target the item leads to, and each member carries a
' DescriptionAttribute text.
Imports System.ComponentModel

Namespace Entities
    ''' <summary>
    ''' Object for menu item
    ''' </summary>
    Public Class MenuItemV9
        Public Property ID As Integer
        Public Property ParentID As Integer
        Public Property ParentItem As MenuItemV9
        Public Property Title As String
        Public Property LanguageID As Integer
        Public Property BranchID As Integer
        Public Property MenuItemType As MenuItemTypes
        Public Property Children As List(Of MenuItemV9)
        Public Property Url As String
        Public Property NumberOfPages As Integer


        ''' <summary>
        ''' Only _NA, Page and Link have explicit values, and the rest count on from Link, so the
        ''' first unnumbered member is 3 and the last is 10. Inserting a member in the middle
        ''' renumbers every later one. A zero value, which the parameterless constructor leaves,
        ''' matches no member.
        ''' </summary>
        Public Enum MenuItemTypes
            <Description("Nevybráno")>
            _NA = -1

            <Description("Page")>
            Page = 1

            <Description("Link")>
            Link = 2

            <Description("TecDoc personal")>
            TecDocPersonal

            <Description("TecDoc Commercial")>
            TecDocCommercial

            <Description("Laximo")>
            Laximo

            <Description("ACI Embedded")>
            AciEmbedded

            <Description("Universal parts")>
            UniversalParts

            <Description("Sale")>
            Sale

            <Description("Service data")>
            ServiceData

            <Description("Levam")>
            Levam

        End Enum

        Public Sub New()

        End Sub

        ''' <summary>
        ''' Leaves Children as Nothing, so either use the next overload or assign a list before
        ''' adding children.
        ''' </summary>
        Public Sub New(id As Integer, parentID As Integer, parentItem As MenuItemV9, title As String, languageID As Integer, branchID As Integer, menuItemType As MenuItemTypes, url As String)
            Me.ID = id
            Me.ParentID = parentID
            Me.ParentItem = parentItem
            Me.Title = title
            Me.LanguageID = languageID
            Me.BranchID = branchID
            Me.MenuItemType = menuItemType
            Me.Url = url
        End Sub

        Public Sub New(id As Integer, parentID As Integer, parentItem As MenuItemV9, title As String, languageID As Integer, branchID As Integer, menuItemType As MenuItemTypes, url As String, children As List(Of MenuItemV9))
            Me.ID = id
            Me.ParentID = parentID
            Me.ParentItem = parentItem
            Me.Title = title
            Me.LanguageID = languageID
            Me.BranchID = branchID
            Me.MenuItemType = menuItemType
            Me.Url = url
            Me.Children = children
        End Sub

    End Class
End Namespace
