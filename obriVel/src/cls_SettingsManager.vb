' Saves a cls_Settings object as XML to RemindEinstellungen.xml in the application base directory,
' and loads it back with XmlSerializer. Both methods are shared and build the same path, so
' whatever SaveSettings writes is what LoadSettings reads. Neither method lets an exception
' escape: saving reports failure as False, and loading reports it as Nothing.
Imports System.Xml.Serialization
Imports System.IO

Public Class cls_SettingsManager
 
    Public Shared Function SaveSettings(ByVal mySettingsObject As cls_Settings) As Boolean
        Dim bolReturn As Boolean = True
        Dim strPFADConfig As String
        Dim mySettingsWriter As XmlSerializer
        Dim myWriter As Stream

        strPFADConfig = AppDomain.CurrentDomain.BaseDirectory & "RemindEinstellungen.xml"

        ' The file is opened with FileMode.Create, which empties an existing file, so shorter XML
        ' leaves no old content behind.
        Try
            'Serialization object for serilizing the xml
            mySettingsWriter = New XmlSerializer(mySettingsObject.GetType)
            'open a stream
            myWriter = File.Open(strPFADConfig, FileMode.Create, FileAccess.Write)
            'Serialize the myconfig object into the stream
            mySettingsWriter.Serialize(myWriter, mySettingsObject)
            myWriter.Close()
        Catch
            ' Any failure in creating the serializer, opening the file or writing it ends here as
            ' False.
            bolReturn = False
        End Try
        Return bolReturn
    End Function

    Public Shared Function LoadSettings() As cls_Settings
        Dim strPFADConfig As String
        Dim mySettingsReader As XmlSerializer
        Dim myReader As Stream = Nothing
        Dim myobjectSetting As cls_Settings

        strPFADConfig = AppDomain.CurrentDomain.BaseDirectory & "RemindEinstellungen.xml"
        Try
            mySettingsReader = New XmlSerializer(GetType(cls_Settings))
            myReader = File.Open(strPFADConfig, FileMode.Open, FileAccess.Read)
            ' Deserialize returns Object, so it is cast back to cls_Settings.
            myobjectSetting = CType(mySettingsReader.Deserialize(myReader), cls_Settings)
            myReader.Close()
        Catch
            ' A file that is not valid XML is released, so it can be saved again.
            If myReader IsNot Nothing Then myReader.Close()
            ' Callers must check for Nothing, which also covers a missing file.
            myobjectSetting = Nothing
        End Try
        Return myobjectSetting
    End Function
End Class
