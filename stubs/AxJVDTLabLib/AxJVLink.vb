' Stand-in for the AxJVDTLabLib.AxJVLink data-access control, which cannot be had here.
' It serves JV-Data records from files instead of the data service, out of the folder named by
' the environment variable JVLINK_DATA:
'   <JVLINK_DATA>/<data id>/<yyyyMMddHHmmss...>.txt   bulk files for JVOpen (4-letter ids)
'   <JVLINK_DATA>/<data spec>/<key>.txt                real-time files for JVRTOpen
' Each line of a Shift_JIS file is one record.
Imports System.IO
Imports System.Text

Namespace AxJVDTLabLib

    Public Class AxJVLink
        Inherits Control
        Implements System.ComponentModel.ISupportInitialize

        Private Shared ReadOnly SJis As Encoding = Encoding.GetEncoding("shift_jis")
        Private lsFiles As New List(Of String)
        Private FileNo As Integer
        Private rdFile As StreamReader

        Public Property OcxState As AxHost.State

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub

        Public Function JVInit(ByVal sid As String) As Integer
            Return 0
        End Function

        ''' <summary>
        ''' Serves, in name order, the files of every 4-letter id in dataspec whose names start with
        ''' a timestamp later than fromtime, and gives the latest of their timestamps (fromtime when
        ''' none). -1 when none qualifies, -211 when JVLINK_DATA is no folder.
        ''' </summary>
        Public Function JVOpen(ByVal dataspec As String, ByVal fromtime As String, ByVal [option] As Integer, ByRef readcount As Integer, ByRef downloadcount As Integer, ByRef lastfiletimestamp As String) As Integer
            JVClose()
            Dim root As String = DataRoot()
            If root = "" Then Return -211
            For i As Integer = 0 To dataspec.Length - 4 Step 4
                Dim dir As String = Path.Combine(root, dataspec.Substring(i, 4))
                If Not Directory.Exists(dir) Then Continue For
                Dim names As New List(Of String)
                For Each f As String In Directory.GetFiles(dir)
                    Dim ts As String = Path.GetFileName(f)
                    If ts.Length >= 14 AndAlso IsNumeric(ts.Substring(0, 14)) AndAlso String.CompareOrdinal(ts.Substring(0, 14), fromtime) > 0 Then
                        names.Add(f)
                    End If
                Next
                names.Sort(Function(a, b) String.CompareOrdinal(Path.GetFileName(a), Path.GetFileName(b)))
                lsFiles.AddRange(names)
            Next
            ' The data is current up to fromtime when nothing newer is served.
            lastfiletimestamp = fromtime
            If lsFiles.Count = 0 Then Return -1
            readcount = lsFiles.Count
            downloadcount = lsFiles.Count
            For Each f As String In lsFiles
                Dim ts As String = Path.GetFileName(f).Substring(0, 14)
                If String.CompareOrdinal(ts, lastfiletimestamp) > 0 Then lastfiletimestamp = ts
            Next
            Return 0
        End Function

        ''' <summary>
        ''' Serves the file &lt;dataspec&gt;/&lt;key&gt;.txt, or returns -1 when it does not exist.
        ''' </summary>
        Public Function JVRTOpen(ByVal dataspec As String, ByVal key As String) As Integer
            JVClose()
            Dim root As String = DataRoot()
            If root = "" Then Return -211
            Dim f As String = Path.Combine(Path.Combine(root, dataspec), key & ".txt")
            If Not File.Exists(f) Then Return -1
            lsFiles.Add(f)
            Return 0
        End Function

        ''' <summary>
        ''' Puts the next record into buff and its file name into filename, and returns its length in
        ''' bytes; -1 on passing to the next file, 0 after the last record, -402 when a file cannot be
        ''' read.
        ''' </summary>
        Public Function JVRead(ByRef buff As String, ByVal size As Integer, ByRef filename As String) As Integer
            Do While FileNo < lsFiles.Count
                Try
                    If rdFile Is Nothing Then rdFile = New StreamReader(lsFiles(FileNo), SJis)
                    Dim ln As String = rdFile.ReadLine()
                    If ln IsNot Nothing Then
                        buff = ln
                        filename = Path.GetFileName(lsFiles(FileNo))
                        Return SJis.GetByteCount(ln)
                    End If
                Catch ex As Exception
                    Return -402
                End Try
                If NextFile() Then Return -1
            Loop
            Return 0
        End Function

        ''' <summary>
        ''' Skips the rest of the current file.
        ''' </summary>
        Public Sub JVSkip()
            If rdFile Is Nothing Then Try : rdFile = New StreamReader(lsFiles(FileNo), SJis) : Catch : End Try
            If rdFile IsNot Nothing Then rdFile.ReadToEnd()
        End Sub

        ''' <summary>
        ''' Every file counts as downloaded at once.
        ''' </summary>
        Public Function JVStatus() As Integer
            Return lsFiles.Count
        End Function

        Public Function JVClose() As Integer
            If rdFile IsNot Nothing Then rdFile.Close()
            rdFile = Nothing
            lsFiles.Clear()
            FileNo = 0
            Return 0
        End Function

        ' Moves to the next file; True when there is one.
        Private Function NextFile() As Boolean
            If rdFile IsNot Nothing Then rdFile.Close()
            rdFile = Nothing
            FileNo += 1
            Return FileNo < lsFiles.Count
        End Function

        Private Function DataRoot() As String
            Dim root As String = Environment.GetEnvironmentVariable("JVLINK_DATA")
            If root = "" OrElse Not Directory.Exists(root) Then Return ""
            Return root
        End Function

    End Class

End Namespace
