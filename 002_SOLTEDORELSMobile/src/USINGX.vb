' Fills templates in which a run of '#' marks a field: the first run gets p1 and, in the
' two-argument forms, the next run gets p2. Numbers go through VB6.Format with a pattern that strS
' builds from "@" and the run width, while strings are written as they are. A value longer than
' its run first widens the text with spaces so nothing is cut. The Int16 variants only widen their
' arguments and call the Integer versions.
Option Compare Text

Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module USINGX

    Public Function using1I16(ByVal u As String, ByVal p1 As System.Int16) As String
        Dim x As Integer = p1
        using1I16 = using1I(u, x)
    End Function

    ''' <summary>
    ''' A template without '#' comes back unchanged. Example with u = "N#" and p1 = 123: the run is
    ''' 1 wide and the 3 digits need 2 more. Inserting 2 spaces before the '#' gives "N  #", and
    ''' writing 3 characters at position 2 yields "N123".
    ''' </summary>
    Public Function using1I(ByVal u As String, ByVal p1 As Integer) As String
        Dim erg As String
        Dim ss As String
        Dim ps, sp, L1, p, ul As Integer

        erg = u
        p = InStr(1, u, "#")
        ul = 1
        If p = 0 Then
            using1I = erg
        Else
            ' Counts the consecutive '#' after the first one and stops at the first position that
            ' is not '#'.
            For sp = p + 1 To Len(u)
                If InStr(sp, u, "#") <> sp Then Exit For
                ul = ul + 1
            Next
            ' Str puts a leading space before non-negative numbers, and LTrim drops it so only the
            ' digits and any minus sign count.
            L1 = Len(LTrim(Str(p1)))
            If L1 > ul Then
                ps = L1 - ul
                ss = erg
                erg = Mid(ss, 1, p - 1) & Space(ps) & Mid(ss, p)
                ul = L1
            End If

            Mid(erg, p, ul) = VB6.Format(p1, strS("@", ul))
            using1I = erg

        End If
    End Function

    Public Function using1S(ByVal u As String, ByVal p1 As String) As String
        Dim erg As String
        Dim ss As String
        Dim ps, sp, L1, p, ul As Integer

        erg = u
        p = InStr(1, u, "#")
        ul = 1
        If p = 0 Then
            using1S = erg
        Else
            For sp = p + 1 To Len(u)
                If InStr(sp, u, "#") <> sp Then Exit For
                ul = ul + 1
            Next
            ' A string counts with its full length, spaces included.
            L1 = Len(p1)
            If L1 > ul Then
                ps = L1 - ul
                ss = erg
                erg = Mid(ss, 1, p - 1) & Space(ps) & Mid(ss, p)
                ul = L1
            End If

            Mid(erg, p, ul) = p1
            using1S = erg

        End If
    End Function

    Public Function using2I16(ByVal u As String, ByVal p1 As System.Int16, ByVal p2 As System.Int16) As String
        Dim x As Integer = p1
        Dim y As Integer = p2
        using2I16 = using2I(u, x, y)
    End Function

    Public Function using2I(ByVal u As String, ByVal p1 As Integer, ByVal p2 As Integer) As String
        Dim erg As String
        Dim ss As String
        Dim ps, sp, L1, p, ul, pe1, ule, pe2, L2 As Integer

        erg = u
        p = InStr(1, u, "#")
        ul = 1
        If p = 0 Then
            using2I = erg
        Else
            ' Runs to Len(u)+1, so when no further '#' exists, InStr past the end returns 0 and
            ' pe1 ends at 0. Otherwise pe1 keeps the start of the second run.
            For sp = p + 1 To Len(u) + 1
                pe1 = InStr(sp, u, "#")
                If pe1 <> sp Then Exit For
                ul = ul + 1
            Next
            L1 = Len(LTrim(Str(p1)))
            If L1 > ul Then
                ps = L1 - ul
                ' Widening the first field shifts everything after it, so the start of the second
                ' run moves by the same ps.
                If pe1 > 0 Then pe1 = pe1 + ps
                ss = erg
                erg = Mid(ss, 1, p - 1) & Space(ps) & Mid(ss, p)
                ul = L1
            End If

            Mid(erg, p, ul) = VB6.Format(p1, strS("@", ul))

            pe1 = pe1
            ule = 1
            ' pe1 = 0 means there was no second run, so p2 is ignored.
            If pe1 < p Then
                using2I = erg
            Else
                For sp = pe1 + 1 To Len(erg)
                    pe2 = InStr(sp, erg, "#")
                    If pe2 <> sp Then Exit For
                    ule = ule + 1
                Next
                L2 = Len(LTrim(Str(p2)))
                If L2 > ule Then
                    ps = L2 - ule
                    ss = erg
                    erg = Mid(ss, 1, pe1 - 1) & Space(ps) & Mid(ss, pe1)
                    ule = L2
                End If
                Mid(erg, pe1, ule) = VB6.Format(p2, strS("@", ule))
                using2I = erg
            End If

        End If
    End Function

    ''' <summary>
    ''' Example with u = "A#B#", p1 = "xy", p2 = "z": the first run is 1 wide, so one space is
    ''' inserted, giving "A #B#", and pe1 moves from 4 to 5. "xy" fills positions 2 to 3, giving
    ''' "AxyB#", then "z" fills position 5, giving "AxyBz".
    ''' </summary>
    Public Function using2S(ByVal u As String, ByVal p1 As String, ByVal p2 As String) As String
        Dim erg As String
        Dim ss As String
        Dim ps, sp, L1, p, ul, pe1, ule, pe2, L2 As Integer

        erg = u
        p = InStr(1, u, "#")
        ul = 1
        If p = 0 Then
            using2S = erg
        Else
            For sp = p + 1 To Len(u) + 1
                pe1 = InStr(sp, u, "#")
                If pe1 <> sp Then Exit For
                ul = ul + 1
            Next
            L1 = Len(p1)
            If L1 > ul Then
                ps = L1 - ul
                If pe1 > 0 Then pe1 = pe1 + ps
                ss = erg
                erg = Mid(ss, 1, p - 1) & Space(ps) & Mid(ss, p)
                ul = L1
            End If

            Mid(erg, p, ul) = p1

            pe1 = pe1
            ule = 1
            If pe1 < p Then
                using2S = erg
            Else
                For sp = pe1 + 1 To Len(erg)
                    pe2 = InStr(sp, erg, "#")
                    If pe2 <> sp Then Exit For
                    ule = ule + 1
                Next
                L2 = Len(p2)
                If L2 > ule Then
                    ps = L2 - ule
                    ss = erg
                    erg = Mid(ss, 1, pe1 - 1) & Space(ps) & Mid(ss, pe1)
                    ule = L2
                End If
                Mid(erg, pe1, ule) = p2
                using2S = erg
            End If

        End If
    End Function

End Module
