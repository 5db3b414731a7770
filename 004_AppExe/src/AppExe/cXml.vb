' Uses an XmlDocument as a three-level store (section, item, key) beneath the document element.
' Setting FileName loads that file, or, if it is absent, builds a default document and writes it
' out at once as indented UTF-8. SetParameter edits only the in-memory document and creates any
' missing levels; SaveXmlFile writes the document back, and GetParameter reads values with a
' fallback default. CreateKey records whether elements were created since the last load or save.
' Until FileName is set the document is empty, so SetParameter returns 0 and GetParameter returns
' its default.
Imports System.Xml
Imports System.Text
Imports System.IO

Namespace AppExe
Public Class cXml
    Implements IDisposable
    Private mstrFileName As String
    ''' <summary>
    ''' Set to 1 when SetParameter creates an element; reset to 0 by FileName and by a successful
    ''' SaveXmlFile.
    ''' </summary>
    Private mintCreateKey As Integer
    Private mxmlDoc As New XmlDocument

    'プロパティ[外部にはFileNameのみ公開]
    Public Property FileName() As String
        Get
            Return mstrFileName
        End Get
        Set(ByVal value As String)
            Dim xml_string As String
            Dim xtw As XmlTextWriter

            mstrFileName = value
            ' A newly loaded document has no pending created elements.
            mintCreateKey = 0

            If File.Exists(mstrFileName) Then
                '存在すれば
                mxmlDoc.XmlResolver = Nothing
                mxmlDoc.Load(mstrFileName)
            Else
                'ない場合
                xml_string = "<?xml version='1.0'?><Applicateion><Developer><Companey>Example Co.,Ltd</Companey><ZIP>000-0000</ZIP><ADDRESS>Example Town 1-2-3</ADDRESS><TEL>000-000-0000</TEL></Developer></Applicateion>"
                mxmlDoc.LoadXml(xml_string)

                ' Writing the default document now means the file exists, which SaveXmlFile
                ' requires before it will save.
                xtw = New XmlTextWriter(mstrFileName, Encoding.UTF8)
                xtw.Formatting = Formatting.Indented
                xtw.Indentation = 4
                mxmlDoc.Save(xtw)
                xtw.Close()
            End If
        End Set
    End Property

    'プロパティ[新Key作成有ｔ]
    Public ReadOnly Property CreateKey() As Integer
        Get
            Return mintCreateKey
        End Get
    End Property


    ''' <summary>
    ''' Walks DocumentElement/strRoot/strItem/strKey, using the first child element with each name.
    ''' If the key exists, its text is overwritten; otherwise the levels are created from the first
    ''' missing one downward. Example: with section "Comm" present but no "Port",
    ''' ("Comm","Port","No","3") appends &lt;Port&gt;&lt;No&gt;3&lt;/No&gt;&lt;/Port&gt; and sets
    ''' CreateKey to 1. Returns 0 only when there is no document element.
    ''' </summary>
    Public Function SetParameter(ByVal strRoot As String, ByVal strItem As String, ByVal strKey As String, ByVal strData As String) As Integer
        Dim xel_root As XmlElement
        Dim xel_item As XmlElement
        Dim xel_key As XmlElement
        Dim xel_node As XmlElement
        Dim xtx_data As XmlText
        xel_root = mxmlDoc.DocumentElement
        ' Created up front but attached only in the branches that create the key element.
        xtx_data = mxmlDoc.CreateTextNode(strData)
        If Not xel_root Is Nothing Then
            xel_node = xel_root(strRoot)
            If Not xel_node Is Nothing Then
                xel_item = xel_node(strItem)
                If Not xel_item Is Nothing Then
                    xel_key = xel_item(strKey)
                    If Not xel_key Is Nothing Then
                        ' Replacing InnerText removes all existing children of the key; CreateKey
                        ' stays unchanged because nothing new is created.
                        xel_key.InnerText = strData
                    Else
                        xel_key = mxmlDoc.CreateElement(strKey)
                        xel_key.AppendChild(xtx_data)
                        xel_item.AppendChild(xel_key)
                        mintCreateKey = 1
                    End If
                Else
                    xel_item = mxmlDoc.CreateElement(strItem)
                    xel_key = mxmlDoc.CreateElement(strKey)
                    xel_key.AppendChild(xtx_data)
                    xel_node.AppendChild(xel_item)
                    xel_item.AppendChild(xel_key)
                    mintCreateKey = 1
                End If
            Else
                xel_node = mxmlDoc.CreateElement(strRoot)
                xel_item = mxmlDoc.CreateElement(strItem)
                xel_key = mxmlDoc.CreateElement(strKey)
                xel_key.AppendChild(xtx_data)
                xel_root.AppendChild(xel_node)
                xel_node.AppendChild(xel_item)
                xel_item.AppendChild(xel_key)
                mintCreateKey = 1
            End If
            Return 1
        Else
            '根KEY取得失敗
            Return 0
        End If


    End Function
    ''' <summary>
    ''' Writes to the FileName path only if that file still exists. Returns 1 on success; otherwise
    ''' returns 0 and leaves CreateKey set.
    ''' </summary>
    Public Function SaveXmlFile() As Integer

        If File.Exists(mstrFileName) Then
            mxmlDoc.Save(mstrFileName)
            mintCreateKey = 0
            Return 1
        Else
            Return 0
        End If

    End Function

    ''' <summary>
    ''' Any missing level yields strDefault. An existing key with no text returns an empty string,
    ''' not the default.
    ''' </summary>
    Public Function GetParameter(ByVal strRoot As String, ByVal strItem As String, ByVal strKey As String, Optional ByVal strDefault As String = "") As String
        Dim xel_node As XmlElement
        Dim xel_item As XmlElement
        Dim xel_key As XmlElement
        Dim xel_root As XmlElement
        xel_root = mxmlDoc.DocumentElement
        If Not xel_root Is Nothing Then
            xel_root = xel_root(strRoot)
            If Not xel_root Is Nothing Then
                xel_node = xel_root(strItem)
                If Not xel_node Is Nothing Then
                    xel_key = xel_node(strKey)
                    If Not xel_key Is Nothing Then
                        Return xel_key.InnerText
                    Else
                        Return strDefault
                    End If
                Else
                    Return strDefault
                End If
            Else
                Return strDefault
            End If
        Else
            Return strDefault
        End If

    End Function

    Private disposedValue As Boolean = False        ' 重複する呼び出しを検出するには

    ' IDisposable
    Protected Overridable Sub Dispose(ByVal disposing As Boolean)
        ' Repeated calls skip the cleanup; only the document reference is released.
        If Not Me.disposedValue Then
            If disposing Then
                mxmlDoc = Nothing
                Debug.WriteLine("cXml:Dispose")
            End If
        End If
        Me.disposedValue = True
    End Sub

#Region " IDisposable Support "
    ' このコードは、破棄可能なパターンを正しく実装できるように Visual Basic によって追加されました。
    Public Sub Dispose() Implements IDisposable.Dispose
        ' このコードを変更しないでください。クリーンアップ コードを上の Dispose(ByVal disposing As Boolean) に入れます。
        Dispose(True)
        GC.SuppressFinalize(Me)
    End Sub
#End Region

End Class
End Namespace
