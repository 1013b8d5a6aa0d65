''' <summary>
''' JV-Data records for the AxJVLink stand-in: full-length Shift_JIS lines with the given fields
''' at their byte positions and spaces elsewhere, written into a JVLINK_DATA folder of an AppFolder.
''' Race ids are yyyyMMdd + venue + meeting + day + race number (16 characters).
''' </summary>
Public Class JvRecords
    Public ReadOnly Root As String
    Private Shared ReadOnly SJis As System.Text.Encoding = System.Text.Encoding.GetEncoding("shift_jis")

    Public Sub New(app As AppFolder)
        Root = Path.Combine(app.Root, "jvdata")
        Directory.CreateDirectory(Root)
        app.Env("JVLINK_DATA") = Root
    End Sub

    ''' <summary>Writes records as one file: "RACE/20261201120000.txt" (bulk) or "0B12/&lt;rid&gt;.txt" (real-time).</summary>
    Public Function Put(name As String, ParamArray recs() As String) As String
        Dim f As String = Path.Combine(Root, name)
        Directory.CreateDirectory(Path.GetDirectoryName(f))
        File.WriteAllText(f, String.Join(vbCrLf, recs) & vbCrLf, SJis)
        Return f
    End Function

    ''' <summary>A record of length bytes: head (type and data kind) at 1, then pairs of byte position and value.</summary>
    Public Shared Function Rec(head As String, length As Integer, ParamArray f() As Object) As String
        Dim b(length - 1) As Byte
        For i As Integer = 0 To length - 1 : b(i) = 32 : Next
        SJis.GetBytes(head).CopyTo(b, 0)
        For i As Integer = 0 To f.Length - 1 Step 2
            SJis.GetBytes(CStr(f(i + 1))).CopyTo(b, CInt(f(i)) - 1)
        Next
        Return SJis.GetString(b)
    End Function

    Public Shared Function YS(dt As String, jo As String, Optional kind As String = "1") As String
        Return Rec("YS" & kind, 382, 12, dt, 20, jo)
    End Function

    ''' <summary>A race: name, kind 13, 1600 m, track 11 (turf), start 15:30, 16 runners.</summary>
    Public Shared Function RA(rid As String, kind As String, name As String) As String
        Return Rec("RA" & kind, 1272, 12, rid, 573, name, 617, "13", 698, "1600", 706, "11", 874, "1530", 882, "16", 884, "16", 889, "1")
    End Function

    ''' <summary>A runner: horse number, jockey, weight carried (x10), place, apprentice code (blank when "").</summary>
    Public Shared Function SE(rid As String, uban As String, kind As String, jockey As String, kinryo As String, Optional chaku As String = "00", Optional minarai As String = "0") As String
        Return Rec("SE" & kind, 555, 12, rid, 28, "1", 29, uban, 31, "2020100001", 289, kinryo, 297, jockey, 307, "騎手", 323, minarai, 325, "480", 328, "+004", 332, "0", 333, chaku, 335, chaku)
    End Function

    ''' <summary>Payouts: the win of horse uban paying pay yen.</summary>
    Public Shared Function HR(rid As String, uban As String, pay As String) As String
        Return Rec("HR2", 719, 12, rid, 103, uban & pay.PadLeft(9, "0"c) & "01")
    End Function

    ''' <summary>Body weight of the first entry.</summary>
    Public Shared Function WH(rid As String, uban As String, weight As String, change As String) As String
        Return Rec("WH1", 847, 12, rid, 28, "12151200", 36, uban, 74, weight, 77, change)
    End Function

    Public Shared Function JC(rid As String, uban As String, kinryo As String, jockey As String) As String
        Return Rec("JC1", 161, 12, rid, 36, uban, 74, kinryo, 77, jockey)
    End Function

    Public Shared Function AV(rid As String, uban As String) As String
        Return Rec("AV1", 78, 12, rid, 36, uban)
    End Function

    Public Shared Function TC(rid As String, hhmm As String) As String
        Return Rec("TC1", 45, 12, rid, 36, hhmm)
    End Function

    ''' <summary>Win and place odds (x10, 4 digits) of one horse, announced at 12:00.</summary>
    Public Shared Function O1(rid As String, uban As String, todds As String, fodds1 As String, fodds2 As String) As String
        Return Rec("O11", 962, 12, rid, 28, rid.Substring(4, 4) & "1200", 40, "77", 44, uban & todds & "01", 268, uban & fodds1 & fodds2 & "01")
    End Function

    Public Shared Function UM(ketto As String, name As String) As String
        Return Rec("UM1", 1609, 12, ketto, 47, name, 201, "1", 822, "01001", 951, "000001")
    End Function

    Public Shared Function HN(blood As String, ketto As String, name As String) As String
        Return Rec("HN1", 251, 12, blood, 28, ketto, 39, name, 195, "2020")
    End Function
End Class
