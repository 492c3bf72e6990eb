' Describes one scanning session kept in a directory. The session ID names a summary text file
' sp_<id>.txt and six XML files (header, detail and barcodes, each as data and schema). SPDir and
' SessionID must be set first, either directly or by parsing a file path in the second
' constructor, because every file name is derived from them. WriteSPFile and
' ReadAttributesFromSPFile use the same eight-line layout. Complete reports whether all six XML
' files exist.
Option Compare Text
Imports System.IO
Public Class SessionSummary
    Public BarcodeCount As Integer
    ' This class reads files and identifies a count appropriately

#Region "Properties"
    Public SPDir As String = "\my documents\sp"
    Public DateStamp As Date
    Public ReceivingMode As Boolean
    Public SessionID As Integer = 0
    Public Version As String = ""
    Public ItemsScannedCount As Integer
    Public ItemCount As Integer
    Public RetailLocation As String
    Public Editcount As Integer = 0
#End Region

    ' Constructor
    Public Sub New(ByVal newSpDir As String, ByVal newID As Integer)
        SPDir = newSpDir
        SessionID = newID
    End Sub
    Public Sub New(ByVal filenameWPath As String)
        ' takes a filename header or detail with a globalid in the name
        ' extracts directory and id
        ' sets properties

        SPDir = Path.GetDirectoryName(filenameWPath)

        ' Example: for "\my documents\sp\Header12data.xml" cname is "Header12data".
        Dim cname As String = Path.GetFileNameWithoutExtension(filenameWPath)
        Dim ext As String = Path.GetExtension(filenameWPath)
        Dim hasval As Boolean = False
        ' Option Compare Text makes this match ".XML" too.
        If ext = ".xml" Then 'detail, header or barcode header
            ' Stripping the known words leaves the ID, so "header12data" becomes "12".
            Dim suffix As String = cname.ToLower().Replace("barcodes", "").Replace("detail", "").Replace("header", "").Replace("data", "").Replace("schema", "")
            ' If anything else remains, SessionID stays 0 and FileNameFactory will not build XML
            ' paths.
            If IsNumeric(suffix) Then SessionID = Convert.ToInt32(suffix)
        End If

    End Sub
#Region "Methods"
    Public Sub ReadAttributesFromSPFile()
        If SPFileExists Then
            Try
                Using reader As New IO.StreamReader(SPFilename)
                    ' Lines are read in WriteSPFile's order: time, mode, ID, version (skipped),
                    ' scanned count, item count, location, edit count (skipped). Each string is
                    ' implicitly converted to the field's type.
                    DateStamp = reader.ReadLine
                    ' Only the first character is tested, and under Option Compare Text "r" also
                    ' means receiving.
                    ReceivingMode = (reader.ReadLine.Substring(0, 1) = "R")
                    SessionID = reader.ReadLine
                    reader.ReadLine()
                    ItemsScannedCount = reader.ReadLine
                    ItemCount = reader.ReadLine
                    RetailLocation = reader.ReadLine
                    reader.ReadLine()
                End Using
            Catch ex As Exception
                ' A bad line or conversion is logged and swallowed, so fields read before the
                ' failure keep their new values.
                audit.Write("Error reading spfile: " & SessionID)
            End Try
        Else
            ' A missing file throws, unlike read errors, which are only logged.
            Throw New Exception("SP file does not exist")
        End If
    End Sub
#End Region

    Public Sub WriteSPFile()
        Try
            ' This constructor overwrites any existing summary for the session.
            Using writer As New IO.StreamWriter(SPFilename)
                writer.WriteLine(Now.ToString)
                writer.WriteLine(IIf(ReceivingMode, "R", "C"))
                writer.WriteLine(SessionID)
                writer.WriteLine(Version)
                writer.WriteLine(ItemsScannedCount)
                writer.WriteLine(ItemCount)
                writer.WriteLine(RetailLocation)
                ' The eighth line is always 0, and the reader skips it.
                writer.WriteLine(0) ' edit count
            End Using
        Catch ex As Exception
            ' Write errors are logged and not passed to the caller.
            audit.Write("Error saving countid: " & SessionID)
        End Try
    End Sub

#Region "Static Methods"
    Public Property GlobalSessionID() As Integer
        Get
            ' Stays 0 when Session.txt is missing, empty or not numeric.
            Dim id As Integer = 0
            If File.Exists(SessionFileName) Then
                Using sr As New StreamReader(SessionFileName)
                    Dim inp As String = sr.ReadLine
                    If Not inp Is Nothing AndAlso inp.Length > 0 AndAlso IsNumeric(inp) Then
                        id = Convert.ToInt32(inp)
                    End If
                End Using
            End If
            Return id
        End Get
        Set(ByVal ids As Integer)
            ' Replaces the whole file with just the ID.
            Using sw As New StreamWriter(SessionFileName)
                sw.WriteLine(ids)
            End Using
        End Set
    End Property
    Public ReadOnly Property SessionFileName() As String
        Get
            Return Path.Combine(SPDir, "Session.txt")
        End Get
    End Property
#End Region

#Region "Properties"

    Public ReadOnly Property Complete As Boolean
        ' Look for the files
        Get
            ' Uses And rather than AndAlso, so all six existence checks run even after one fails.
            Dim mode As Boolean = HeaderDataExists And HeaderSchemaExists
            mode = mode And DetailDataExists And DetailSchemaExists
            mode = mode And BarcodesDataExists And BarcodesSchemaExists

                Return mode
        End Get
    End Property

    Private ReadOnly Property HeaderDataExists As Boolean
        Get
            Return File.Exists(HeaderDataFilename)
        End Get
    End Property
    Private ReadOnly Property DetailDataExists As Boolean
        Get
            Return File.Exists(DetailDataFilename)
        End Get
    End Property
    Private ReadOnly Property BarcodesDataExists As Boolean
        Get
            Return File.Exists(BarcodesDataFilename)
        End Get
    End Property
    Private ReadOnly Property HeaderSchemaExists As Boolean
        Get
            Return File.Exists(HeaderSchemaFilename)
        End Get
    End Property
    Private ReadOnly Property DetailSchemaExists As Boolean
        Get
            Return File.Exists(DetailSchemaFilename)
        End Get
    End Property
    Private ReadOnly Property BarcodesSchemaExists As Boolean
        Get
            Return File.Exists(BarcodesSchemaFilename)
        End Get
    End Property
    Private ReadOnly Property SPFileExists As Boolean
        Get
            Return File.Exists(SPFilename)
        End Get
    End Property
    Private ReadOnly Property HeaderDataFilename() As String
        Get
            Return FileNameFactory("Header", True)
        End Get
    End Property
    Private ReadOnly Property DetailDataFilename() As String
        Get
            Return FileNameFactory("Detail", True)
        End Get
    End Property
    Private ReadOnly Property BarcodesDataFilename() As String
        Get
            Return FileNameFactory("Barcodes", True)
        End Get
    End Property
    Private ReadOnly Property SPFilename() As String
        ' this is the name of the file with 
        ' summary data
        ' Under SP Directory
        Get
            ' There is no ID check here, so an unset ID gives sp_0.txt.
            Return Path.Combine(SPDir, "sp_" & SessionID.ToString & ".txt")
        End Get
    End Property
    Private ReadOnly Property HeaderSchemaFilename() As String
        Get
            Return FileNameFactory("Header", False)
        End Get
    End Property
    Private ReadOnly Property DetailSchemaFilename() As String
        Get
            Return FileNameFactory("Detail", False)
        End Get
    End Property
    Private ReadOnly Property BarcodesSchemaFilename() As String
        Get
            Return FileNameFactory("Barcodes", False)
        End Get
    End Property

    Private ReadOnly Property FileNameFactory(ByVal fileDataType As String, ByVal data As Boolean) As String
        Get
            ' Example: SessionID 12, "Barcodes", data True gives SPDir\Barcodes12data.xml.
            Dim suffix As String = IIf(data, "data", "schema")
            If SessionID > 0 Then
                Return Path.Combine(SPDir, fileDataType & SessionID.ToString & suffix & ".xml")
            Else
                ' This is plain text, not a path, so existence checks look for a relative file of
                ' that name.
                Return "Please set ID"
            End If
        End Get
    End Property

#End Region

End Class
