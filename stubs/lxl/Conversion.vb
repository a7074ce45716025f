' Stand-in for the XML editor's lxl.dll: written from its one caller, clsRunXmlToLoc.xml2locator.

Public Class Conversion

    ''' <summary>
    ''' Writes one line per element: its path from the root and its own text. Malformed XML throws.
    ''' The stream is left open for the caller; the flag's meaning is unknown and it is not used.
    ''' </summary>
    Public Sub Xml2Locator(ByVal xmlText As String, ByVal output As Stream, ByVal flag As Boolean)
        Dim doc As XDocument = XDocument.Parse(xmlText)
        Using writer As New StreamWriter(output, New System.Text.UTF8Encoding(False), 1024, True)
            For Each element As XElement In doc.Root.DescendantsAndSelf()
                Dim names = element.AncestorsAndSelf().Reverse().Select(Function(e) e.Name.LocalName)
                Dim ownText = String.Concat(element.Nodes().OfType(Of XText)().Select(Function(t) t.Value))
                writer.WriteLine("/" & String.Join("/", names) & vbTab & ownText.Trim())
            Next
        End Using
    End Sub

End Class
