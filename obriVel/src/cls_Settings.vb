''' <summary>
''' Holds SQL connection data, the timer period, SMTP mail settings and the reminder text.
''' cls_SettingsManager reads and writes these public fields with XmlSerializer, and Port starts at
''' 465 whenever the file sets no value.
''' </summary>
Public Class cls_Settings
    Public SQLConnServer As String = ""
    Public SQLConnDB As String = ""
    Public SQLConnUser As String = ""
    Public SQLConnPW As String = ""
    Public TimerPeriod As Integer = 0
    Public EmailAbsender As String = ""
    Public EmailAdresse As String = ""
    Public EmailBenutzername As String = ""
    Public EmailKennwort As String = ""
    Public EmailSMTPServer As String = ""
    Public EmailAnmeldung As Boolean = True
    Public Erinnerungstext As String = ""
    Public SLL As Boolean = False
    Public Port As Integer = 465
    Public Protokoll As Integer = 0
    Public VerbindungsTyp As Integer = 0
End Class
