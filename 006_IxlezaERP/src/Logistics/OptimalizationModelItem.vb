' Describes one item of an optimisation model: its plan point type, a selected-type ID, a priority
' list, a duration in minutes and a time window. The constructor copies its arguments and derives
' the display type name. Callers should run IsValid before reading ValidationError, because
' IsValid resets and refills it.
Imports System.Runtime.CompilerServices
Imports Ixleza.ElvaLia.Logistics
Imports Ixleza.ElvaLia.Partners
Imports Ixleza.ElvaLia.Logistics.VehicleRouting
Imports Ixleza.ERP.Errors
Imports Ixleza.ERP.Culture.Translation

Namespace Logistics
Public Class OptimalizationModelItem


    Property ID As Integer = -1
    Property ModelID As Integer = -1
    Property Type As PlanPointType
    Property TypeName As String = ""
    Property IDSelectedType As Integer = -1
    Property Description As String = ""
    Property PriorityList As New List(Of Priorita)()
    Property MaxDuration As Integer = 0
    Property FinishPreviousItems As Boolean = False
    Property TimeWindow As New TimeWindow()
    ''' <summary>
    ''' Converts minute bounds to seconds, so a window of 30 to 90 becomes 1800 to 5400. If either
    ''' bound is negative, it returns a default TimeWindow instead.
    ''' </summary>
    ReadOnly Property TimeWindowinSeconds As TimeWindow
        Get
            If TimeWindow.from >= 0 And TimeWindow.to >= 0 Then
                Return New TimeWindow(TimeWindow.from * 60, TimeWindow.to * 60)
            Else
                Return New TimeWindow()
            End If
        End Get
    End Property


    Public Sub New(ID As Integer, ModelID As Integer, Type As PlanPointType, IDSelectedType As Integer, Description As String, PriorityList As List(Of Priorita), MaxDuration As Integer, FinishPreviousItems As Boolean)
        Me.ID = ID
        Me.ModelID = ModelID
        Me.Type = Type
        Me.TypeName = Translator.EnumItem(Type)
        Me.IDSelectedType = IDSelectedType
        Me.Description = Description
        ' Keeps the caller's list reference, so later changes to that list show here.
        Me.PriorityList = PriorityList
        Me.MaxDuration = MaxDuration
        Me.FinishPreviousItems = FinishPreviousItems
    End Sub

    Public Property ValidationError As String = ""

    ''' <summary>
    ''' Accepts MaxDuration only from 1 to 1439 minutes. A value of 1440 fails the second check, and
    ''' 0 fails the first.
    ''' </summary>
    Public Function IsValid() As Boolean
        Try
            Dim ret = True
            ValidationError = ""
            If Not MaxDuration > 0 Then
                ret = False
                ValidationError = Translator.TranslateObject("Čas položky modelu musí být větší než 0 minut.")
            End If

            If Not MaxDuration < 60 * 24 Then
                ret = False
                ValidationError = Translator.TranslateObject("Čas položky modelu musí být menší než 24 hodin.")
            End If

            Return ret

        Catch ex As Exception
            ' Any exception is logged and the item counts as invalid.
            Logger.LogEx(ex, System.Reflection.MethodInfo.GetCurrentMethod())
            Return False
        End Try
    End Function

End Class
End Namespace
