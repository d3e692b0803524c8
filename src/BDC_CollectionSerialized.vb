Imports System.IO
Imports System.Xml.Serialization

''' <summary>
''' Reads and writes a BDC_data as XML, the *.bdc files in ApplicationData/TELMEDOR/ScanGW.
''' </summary>
Public Class BDC_CollectionSerialized

    ''' <summary>
    ''' The XmlSerializer only reads and writes public members, so the Friend Location field is not
    ''' stored in the file.
    ''' </summary>
    Shared Function LoadXML(ByVal pPath As String) As BDC_data
        Dim serializer As New XmlSerializer(GetType(BDC_data))
        Dim data As BDC_data
        ' FileMode.Open throws if the file does not exist, and any exception from opening or
        ' deserializing goes to the caller.
        Using fs As New FileStream(pPath, FileMode.Open)
            data = CType(serializer.Deserialize(fs), BDC_data)
        End Using
        ' Location records the file just read, which BDC_data.ToString shows as its file name.
        data.Location = pPath
        Return data
    End Function

    Shared Sub SaveXML(ByVal pData As BDC_data, ByVal pPath As String)
        Dim serializer As New XmlSerializer(GetType(BDC_data))
        ' FileMode.Create overwrites an existing file, and pData.Location is neither written nor
        ' changed.
        Using fs As New FileStream(pPath, FileMode.Create)
            serializer.Serialize(fs, pData)
        End Using
    End Sub

End Class

