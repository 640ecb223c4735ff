Imports System
Imports System.ComponentModel
Imports Ixleza.ERP
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Session
''' <summary>
''' Represent an improved panel object.
''' </summary>
Public Class ITransparentPanel
    Inherits Panel
    Implements ILicenceDependent

#Region " Licence Level Hide/Show "

    ''' <summary>
    ''' These properties have no initializer. The constructor must create the list before
    ''' ValidateLicenceLevel or the Visible setter runs, because both read Count.
    ''' </summary>
    Public Property LicenceLevel() As Licencing.LicenceLevels
    Public Property LicencesAllowed() As List(Of Licencing.LicenceLevels)

    'Audit development or client licence
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        If Me.Created Then
            'Audit user specified list of taged licences
            If LicencesAllowed.Count > 0 Then
                ' Same rule as the button: hidden unless the list holds the user's level or
                ' Not_Defined.
                If Not LicencesAllowed.Contains(Info.Licence.LicenceLevel) And Not LicencesAllowed.Contains(Ixleza.ERP.Licencing.LicenceLevels.Not_Defined) Then
                    'Hide this object from client
                    Visible = False
                End If
            Else
                'Audit licence level control
                If LicenceLevel <> LicenceLevels.Not_Defined And LicenceLevel > Info.Licence.LicenceLevel Then
                    'Hide this object from client
                    Visible = False
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Overloads, not Overrides: setting Visible through a Panel or Control reference skips this
    ''' check.
    ''' </summary>
    Public Overloads Property Visible() As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            ' The designer always gets the requested value.
            If Me.DesignMode Then
                MyBase.Visible = value
                Exit Property
            End If

            'Audit user specified list of taged licences
            If LicencesAllowed.Count > 0 Then
                'Centralized authorization access
                If LicencesAllowed.Contains(Info.Licence.LicenceLevel) Or LicencesAllowed.Contains(Ixleza.ERP.Licencing.LicenceLevels.Not_Defined) Then
                    MyBase.Visible = value
                Else
                    ' A show request is denied without the licence. A hide request always applies.
                    MyBase.Visible = False
                End If
            Else
                'Audit licence level control
                If LicenceLevel = LicenceLevels.Not_Defined Or LicenceLevel <= Info.Licence.LicenceLevel Then
                    MyBase.Visible = value
                Else
                    MyBase.Visible = False
                End If
            End If
        End Set
    End Property

#End Region

    Public Sub New()
        MyBase.New()
        Me.LicenceLevel = LicenceLevels.Not_Defined
        Me.LicencesAllowed = New List(Of LicenceLevels)
    End Sub

    ''' <summary>
    ''' Réimplementation necessaire pour la reception des clics
    ''' </summary>
    Protected Overrides ReadOnly Property CreateParams() As System.Windows.Forms.CreateParams
        Get
            Dim cp As CreateParams = MyBase.CreateParams
            ' Adds WS_EX_TRANSPARENT, so sibling windows beneath are painted first and show
            ' through. CreateParams is read only when the handle is created.
            cp.ExStyle = cp.ExStyle Or &H20
            Return cp
        End Get
    End Property

    ''' <summary>
    ''' Supprime le dessin du Background puique cette classe ne représente qu'un outillage transparent
    ''' </summary>
    ''' <param name="e"></param>
    Protected Overrides Sub OnPaintBackground(ByVal e As PaintEventArgs)
    End Sub

End Class
