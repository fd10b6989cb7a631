' Keeps one in-memory XDocument per file path in a shared Hashtable, and reads or stamps elements
' through those cached documents. OpenFile is the entry point: it creates a missing file through
' CreateBlankFile, or loads or reuses an existing one through Add2HashTable, so every caller of
' one path edits the same object. GetAllElements strips comments from that shared document, and
' AddDateTimeNode later saves it back to disk.
Imports System.Xml
Imports System.Xml.Linq
Imports Microsoft.VisualBasic.FileIO.FileSystem

' ****************************************************************************
' CLASS MODULE: XMLUtils
' ****************************************************************************
' All "business rules" regarding XML file access.
'
' ****************************************************************************

Namespace [Shared]
Public Class XMLUtils

    Private Shared root As XElement
    Private Shared child As XElement
    Private Shared node As XNode

    Public Shared ALWAYS_RELOAD_XML_FILE As Boolean = False
    Private Shared hashtable As New Hashtable()

    ''' <summary>
    ''' Cache keyed by the exact filename string, so two spellings of one path get separate entries;
    ''' assigning a new Hashtable drops every cached document, and the next OpenFile reads from
    ''' disk.
    ''' </summary>
    Public Shared Property XMLFilesHashTable() As Hashtable
        Get
            Return hashtable
        End Get
        Set(value As Hashtable)
            hashtable = value
        End Set
    End Property

    Private Shared Function CreateBlankFile(ByVal filename As String, Optional ByVal rootName As String = "DeviceOptions") As XDocument
        Try

            ' An existing file is loaded through OpenFile; the "Root" name passed is only used
            ' when a file is created.
            If System.IO.File.Exists(filename) Then
                ' if the file exists then just leave
                Return OpenFile(filename, "Root")
            Else
                ' Create a new XmlDocument
                Dim child = New XElement(rootName,
                                         New XAttribute("LastUpdate", Now.ToString)
                )
                ' A new file holds just the root element, stamped with Now in the current
                ' culture's format; the stamp sits on the root, not on a child.
                Dim doc = New XDocument(child)

                ' Build the file
                doc.Save(filename)
                Return doc
            End If

        Catch ex As Exception
            ExceptionHandling.LogException(ex, Nothing)
            Return Nothing
        End Try

    End Function
    Private Shared Function Add2HashTable(ByVal filename As String) As XDocument
        Try

            Dim doc As New XDocument

            If XMLFilesHashTable.ContainsKey(filename) Then
                doc = DirectCast(XMLFilesHashTable(filename), XDocument)
            Else
                ' Only the first request reads from disk; later calls return the cached XDocument,
                ' so outside edits to the file are not seen.
                doc = XDocument.Load(filename)
                XMLFilesHashTable.Add(filename, doc)

            End If
            Return doc

        Catch ex As ArgumentException
            ExceptionHandling.LogException(ex, Nothing)
            Return Nothing
        Catch ex As Exception
            ExceptionHandling.LogException(ex, Nothing)
            Return Nothing
        End Try
    End Function

    Public Shared Function OpenFile(ByVal filename As String,
                                    Optional ByVal rootName As String = "Root") _
              As XDocument
        Try

            Dim doc As XDocument

            If Not System.IO.File.Exists(filename) Then
                ' file doesn't exist, so create it
                doc = CreateBlankFile(filename, rootName)
                ' Add throws ArgumentException if the path is already cached, for example a file
                ' deleted after loading; the catch then returns Nothing.
                XMLFilesHashTable.Add(filename, doc)
            Else
                doc = Add2HashTable(filename)
            End If

            Return doc

        Catch ex As Exception
            ExceptionHandling.LogException(ex, Nothing)
            Return Nothing
        End Try

    End Function

    Public Shared Function GetAllElements(ByVal fileName As String) As IEnumerable(Of XElement)
        Try
            Dim doc As XDocument = OpenFile(fileName)

            ' Find all the comment nodes
            Dim elementQuery = From r In doc.DescendantNodes().OfType(Of XComment)()
            ' Removal happens on the cached document, so the comments are gone for later readers
            ' and from any file saved from it.
            elementQuery.Remove()


            Dim rootName As String = doc.Root.Name.ToString
            ' Children are chosen by the name of the root's first node: for
            ' <Root><Device/><Device/><Other/></Root> both Device elements return and Other is
            ' skipped. An empty root throws, and the catch returns Nothing without logging.
            Dim subName As String = DirectCast(doc.Root.FirstNode, XElement).Name.ToString
            ' The Root must follow rootName
            Return doc.Element(rootName).Elements(subName)

        Catch ex As Exception
            Return Nothing
        End Try
    End Function

    Public Shared Function AddDateTimeNode(ByVal fileName As String) As Boolean

        Try

            Dim doc As XDocument = OpenFile(fileName)
            Dim elements = GetAllElements(fileName)
            If elements Is Nothing Then
                ' With no elements, the branch below adds a new node.
                elements = Enumerable.Empty(Of XElement)()
            End If

            Dim preferencesLastUpdate = elements _
                                            .Where(Function(c) c.Attribute("LastUpdate") IsNot Nothing) _
                                            .Select(Function(c) c.Attribute("LastUpdate")) _
                                            .FirstOrDefault

            If preferencesLastUpdate Is Nothing Then
                '' add a new node
                Dim rootName As String = doc.Root.Name.ToString
                ' An empty root gets a TimeStamp node. For a file just made by CreateBlankFile,
                ' the first call adds <TimeStamp LastUpdate=.../> as the root's first child; the
                ' next call finds that attribute and only updates its value.
                Dim subName As String = If(doc.Root.FirstNode Is Nothing, "TimeStamp", DirectCast(doc.Root.FirstNode, XElement).Name.ToString)
                Dim child = New XElement(subName,
                                             New XAttribute("LastUpdate", Now.ToString)
                    )
                doc.Root.AddFirst(child)
            Else
                ' update the LastUpdate of the device
                preferencesLastUpdate.Value = Now.ToString
            End If

            ' Save changes to XML
            doc.Save(fileName)

            Return True
        Catch ex As Exception
            ExceptionHandling.LogException(ex, Nothing)
            Return False
        End Try
    End Function

End Class
End Namespace
