' Panel whose visibility is gated by the session's licence level. When LicencesAllowed has
' entries, the panel may show only if the list contains the current licence or Not_Defined. When
' the list is empty, a LicenceLevel other than Not_Defined hides the panel whenever it is greater
' than the current licence. The Visible setter applies these rules on every assignment and forces
' False when they fail. ValidateLicenceLevel applies the same rules on demand, hiding the panel if
' they fail.
Imports Ixleza.ERP
Imports Ixleza.ERP.Licencing
Imports Ixleza.ERP.Session
Public Class IStandardPanel
    Inherits Panel
    Implements ILicenceDependent

#Region " Licence Level Hide/Show "

    Public Property LicenceLevel() As Licencing.LicenceLevels
    Public Property LicencesAllowed() As List(Of Licencing.LicenceLevels)

    'Audit development or client licence
    Public Sub ValidateLicenceLevel() Implements ILicenceDependent.ValidateLicenceLevel
        ' Does nothing until the control's handle exists, so a call made before creation has no
        ' effect.
        If Me.Created Then
            'Audit user specified list of taged licences
            If LicencesAllowed.Count > 0 Then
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

    Public Overloads Property Visible() As Boolean Implements ILicenceDependent.Visible
        Get
            Return MyBase.Visible
        End Get
        Set(ByVal value As Boolean)
            ' Designer assignments pass straight through, bypassing the licence rules.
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
        ' With Not_Defined and an empty list, every licence may show the panel.
        Me.LicenceLevel = LicenceLevels.Not_Defined
        Me.LicencesAllowed = New List(Of LicenceLevels)
    End Sub

End Class
