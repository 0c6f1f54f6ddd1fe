''' <summary>
''' Test data: writes tree and data files in the format both programs read (11 x 6 x 6 strings, then
''' 8 strings a record; BinaryWriter, UTF-8). Nodes are given as paths such as "A", "A.B", "A.B.C".
''' </summary>
Public Module Files
    Public Function Shift(ByVal s As String, ByVal by As Integer) As String
        Return New String(s.Select(Function(c) ChrW(AscW(c) + by)).ToArray())
    End Function

    Public Function Tree(ByVal file As String, ByVal registered As Boolean, ByVal records As Integer, ByVal nodes() As String, Optional ByVal enc As String = "enc_off") As String
        Dim n(10, 5, 5) As String
        For Each p In nodes
            Dim s = p.Split("."c)
            Dim r = nodes.Where(Function(x) Not x.Contains(".")).ToList().IndexOf(s(0))
            Dim kids = nodes.Where(Function(x) x.Split("."c).Length = 2 AndAlso x.StartsWith(s(0) & ".")).ToList()
            If s.Length = 1 Then n(r, 0, 0) = s(0)
            If s.Length >= 2 Then
                Dim c = kids.IndexOf(s(0) & "." & s(1)) + 1
                If s.Length = 2 Then n(r, c, 0) = s(1)
                If s.Length = 3 Then
                    n(r, c, nodes.Where(Function(x) x.Split("."c).Length = 3 AndAlso x.StartsWith(s(0) & "." & s(1) & ".")).ToList().IndexOf(p) + 1) = s(2)
                End If
            End If
        Next
        n(0, 0, 1) = records.ToString()
        n(0, 0, 2) = enc
        n(0, 0, 3) = "user"
        n(0, 0, 4) = "1111"
        n(1, 0, 1) = "broff"
        n(2, 0, 1) = Shift(If(registered, "region", "regioff"), -5)
        Using w As New BinaryWriter(IO.File.Create(file), Text.Encoding.UTF8)
            For Each v In n
                w.Write(If(v, ""))
            Next
        End Using
        Return file
    End Function

    ''' <summary>Each record is "TrPath=id1": the other fields are derived from id1.</summary>
    Public Function Data(ByVal file As String, ByVal ParamArray records() As String) As String
        Using w As New BinaryWriter(IO.File.Create(file), Text.Encoding.UTF8)
            For Each r In records
                Dim kv = r.Split("="c)
                For Each v In {kv(1), kv(1) & "p1", kv(1) & "i2", kv(1) & "p2", kv(1) & "i3", kv(1) & "p3", kv(1) & "memo", kv(0)}
                    w.Write(v)
                Next
            Next
        End Using
        Return file
    End Function
End Module
