' Holds one shared set of sentences for the interface language, loaded by XML deserialization from
' a file in the application root, and can write the current set out as a template. Both functions
' return 0 on success and -1 on failure.
Imports System.Xml
Imports System.IO
Imports System.Xml.Serialization

Public Class Lang
    Friend Shared LoadedSentences As New Sentences

    Friend Shared Function ExportLanguageTemplate() As Int32
        Try
            '将数据输出到XML文件
            Dim fs As FileStream
            Dim s As XmlSerializer = New XmlSerializer(GetType(Sentences))
            ' 创建 dummylang.xml 文件流，并告诉操作系统想要创建一个新文件
            fs = New System.IO.FileStream(InspectionEngine.AppRootDir + "\dummylang.xml", System.IO.FileMode.Create)
            s.Serialize(fs, LoadedSentences)
            fs.Close()
        Catch ex As Exception
            Return -1
        End Try
    End Function

    Friend Shared Function LoadLanguage(ByVal languageName As String) As Int32
        Try
            Dim s As XmlSerializer = New XmlSerializer(GetType(Sentences))

            ' For example, "en" opens AppRootDir\en.xml. A missing file throws and is caught
            ' below.
            Using fs As New System.IO.FileStream(InspectionEngine.AppRootDir + "\" + languageName + ".xml", System.IO.FileMode.Open)
                ' If opening or parsing throws, this assignment never runs, so the previous
                ' sentences stay loaded.
                LoadedSentences = s.Deserialize(fs)
            End Using
            If LoadedSentences Is Nothing Then
                Return -1
            End If
        Catch ex As System.Exception
            MsgBox(ex.Message, MsgBoxStyle.Exclamation)
            Return -1
        End Try
    End Function

End Class
