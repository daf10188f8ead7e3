Imports System.Xml
Namespace XmlHH
    ''' <summary>
    ''' Reads and writes the settings file set.xml by XPath.
    ''' </summary>
    Public Class XMLHelper

        ''' <summary>Writes a new file holding the declaration and an empty root, replacing any file there.</summary>
        Public Shared Function CreateXmlDocument(ByVal xmlFileName As String, ByVal rootNodeName As String, ByVal version As String, ByVal encoding As String, ByVal standalone As String) As Boolean
            Try
                Dim xmlDoc As New XmlDocument()
                xmlDoc.AppendChild(xmlDoc.CreateXmlDeclaration(version, encoding, standalone))
                xmlDoc.AppendChild(xmlDoc.CreateElement(rootNodeName))
                xmlDoc.Save(xmlFileName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>Sets the text of the child xmlNodeName under the node at xpath, creating the child when it is missing.</summary>
        Public Shared Function CreateOrUpdateXmlNodeByXPath(ByVal xmlFileName As String, ByVal xpath As String, ByVal xmlNodeName As String, ByVal innerText As String) As Boolean
            Try
                Dim xmlDoc As New XmlDocument()
                xmlDoc.Load(xmlFileName)
                Dim xmlNode As XmlNode = xmlDoc.SelectSingleNode(xpath)
                If xmlNode Is Nothing Then Return False
                Dim childNode As XmlNode = xmlNode.SelectSingleNode(xmlNodeName)
                If childNode Is Nothing Then childNode = xmlNode.AppendChild(xmlDoc.CreateElement(xmlNodeName))
                childNode.InnerText = innerText
                xmlDoc.Save(xmlFileName)
                Return True
            Catch ex As Exception
                Return False
            End Try
        End Function

        ''' <summary>The node at xpath, or Nothing when the file or the node is missing.</summary>
        Public Shared Function GetXmlNodeByXpath(ByVal xmlFileName As String, ByVal xpath As String) As XmlNode
            Try
                Dim xmlDoc As New XmlDocument()
                xmlDoc.Load(xmlFileName)
                Return xmlDoc.SelectSingleNode(xpath)
            Catch ex As Exception
                Return Nothing
            End Try
        End Function

    End Class
End Namespace
