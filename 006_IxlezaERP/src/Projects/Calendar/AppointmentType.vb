' Calendar entry kind, with Czech captions: a standard appointment is 1 and a task is 2.
Imports System.ComponentModel

Namespace Projects.Calendar
    Public Enum AppointmentType
        <Description("Standardní položka kalendáře")> Appointment = 1
        <Description("Úloha")> Task = 2
    End Enum
End Namespace
