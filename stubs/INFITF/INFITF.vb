' Stand-in for CATIA V5's automation interface (namespace INFITF), which is not to be had here.
' CATIA is a CAD system and is not rebuilt: this plain stand-in holds only the members that the
' program calls. It opens STEP exchange files as documents and writes their data back on SaveAs.
Imports System.IO
Imports System.Runtime.InteropServices

<ProgId("CATIA.Application")>
Public Class Application
    Public Property Visible As Boolean
    Public Property DisplayFileAlerts As Boolean = True
    Public ReadOnly Property Documents As New Documents
    Public ReadOnly Property FileSystem As New FileSystem
    Public ReadOnly Property SystemService As New SystemService

    Public ReadOnly Property Application As Application
        Get
            Return Me
        End Get
    End Property

    ''' <summary>
    ''' The document opened last among those still open; Nothing when none is open.
    ''' </summary>
    Public ReadOnly Property ActiveDocument As Document
        Get
            Return Documents.Last
        End Get
    End Property
End Class

Public Class Documents
    Private ReadOnly opened As New List(Of Document)

    Public ReadOnly Property Count As Integer
        Get
            Return opened.Count
        End Get
    End Property

    Friend ReadOnly Property Last As Document
        Get
            If opened.Count = 0 Then Return Nothing
            Return opened(opened.Count - 1)
        End Get
    End Property

    ''' <summary>
    ''' Opens a STEP exchange file. Its data makes a CATProduct when it holds an assembly, a
    ''' CATPart otherwise; a file of any other kind raises an error, as the host does.
    ''' </summary>
    Public Function Open(path As String) As Document
        Dim data As String = File.ReadAllText(path)
        Dim firstLine As String = New StringReader(data).ReadLine()
        If firstLine Is Nothing OrElse firstLine.Trim() <> "ISO-10303-21;" Then
            Throw New IOException("Not a STEP exchange file: " & path)
        End If
        Dim type As String = If(data.Contains("NEXT_ASSEMBLY_USAGE_OCCURRENCE"), ".CATProduct", ".CATPart")
        Dim doc As New Document(Me, System.IO.Path.GetFileNameWithoutExtension(path) & type, data)
        opened.Add(doc)
        Return doc
    End Function

    Friend Sub Remove(doc As Document)
        opened.Remove(doc)
    End Sub
End Class

Public Class Document
    Private ReadOnly owner As Documents
    Private ReadOnly data As String

    Friend Sub New(owner As Documents, name As String, data As String)
        Me.owner = owner
        Me.Name = name
        Me.data = data
    End Sub

    Public ReadOnly Property Name As String

    ''' <summary>
    ''' Writes the document to the path; the stand-in writes the STEP data it was opened from.
    ''' </summary>
    Public Sub SaveAs(path As String)
        File.WriteAllText(path, data)
    End Sub

    Public Sub Close()
        owner.Remove(Me)
    End Sub
End Class

Public Class FileSystem
    Public Function FileExists(path As String) As Boolean
        Return File.Exists(path)
    End Function
End Class

Public Class SystemService
    ''' <summary>
    ''' The command names a Windows program, so nothing is started: the command line is written
    ''' to standard output and 0 is returned.
    ''' </summary>
    Public Function ExecuteProcessus(command As String) As Integer
        Console.WriteLine(command)
        Return 0
    End Function
End Class
