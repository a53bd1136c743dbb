' Holds process-wide shared state (the CAD instance, settings, options, tolerance, logger) and
' stateless helpers for number and byte formatting, font building, bounding-box setup,
' point-on-segment tests and color-code conversion. The memory-logging routines feed FormatBytes
' and write through the shared Logger. Color handling is layered: FindColorIndex maps an RGB
' integer to one of the 16 QBColor indices, and the two mapping functions translate between those
' indices and a second numeric color code.
Imports Dormeto.xDirectCad.DormeToCad

''' <summary>
''' Module for globals variables.
''' </summary>
Module AppUtilities

    Public Const Pi As Double = 3.1415926535897931
    ''' <summary>
    ''' Large sentinel used as "infinity" by CreateBoundingBox and as the starting best distance in
    ''' FindColorIndex.
    ''' </summary>
    Public Const Unbounded As Double = 1.0E+30
    Public CadInstance As DirectCAD
    ''' <summary>
    ''' flag application running 
    ''' </summary>
    Public IsActive As Boolean
    Public Tolerance As Single
    Public AppSettings As Settings
    Public AppOptions As Options
    Public Logger As _Logger = New _Logger()
    ''' <summary>
    ''' Starts at zero, so the first LogMemoryUsage call with any managed memory in use forces a
    ''' collection.
    ''' </summary>
    Private _memoryThreshold As Long

    Public Sub LogMemoryUsage()

        Dim startMemory As Long = GC.GetTotalMemory(False)

        Logger.Debug(ResourceStrings.GetString(4742) & FormatBytes(startMemory))

        ' After the first collection the threshold becomes 10000000 bytes, so later calls collect
        ' only above that amount.
        If startMemory > _memoryThreshold Then

            Logger.Debug(ResourceStrings.GetString(4752))

            Call GC.Collect()

            ' Passing True waits for collection to settle, so the second reading reflects memory
            ' after the forced GC.
            Dim n As Long = GC.GetTotalMemory(True)
            Logger.Debug(ResourceStrings.GetString(4859) & FormatBytes(n))

            _memoryThreshold = 10000000

        End If

    End Sub

    Public Function ParseNumber(text As String) As Double
        ' Val only reads a period as the decimal separator whatever the culture, and it stops at
        ' the first character it cannot parse, so the resource-string replacement happens first.
        Return Val(text.Replace(ResourceStrings.GetString(4820), ResourceStrings.GetString(4826)))
    End Function

    Public Function CreateFont(name As String, size As Single, bold As Boolean, italic As Boolean, strikeout As Boolean) As Font
        Dim style As FontStyle = FontStyle.Regular
        If bold Then
            style = style Or FontStyle.Bold
        End If
        If italic Then
            style = style Or FontStyle.Italic
        End If
        If strikeout Then
            style = style Or FontStyle.Strikeout
        End If
        Return New Font(name, size, style)
    End Function

    ''' <summary>
    ''' Min starts at +Unbounded and Max at -Unbounded, so a min/max comparison with any real
    ''' coordinate replaces both ends.
    ''' </summary>
    Public Function CreateBoundingBox() As Box
        Dim result As Box
        result.Max.x = -Unbounded
        result.Max.y = -Unbounded
        result.Max.z = -Unbounded
        result.Min.x = Unbounded
        result.Min.y = Unbounded
        result.Min.z = Unbounded
        Return result
    End Function

    Public Function FormatBytes(byteCount As Long) As String
        Dim result As String
        Dim suffixes As String() = {ResourceStrings.GetString(4642), ResourceStrings.GetString(4655), ResourceStrings.GetString(4652), ResourceStrings.GetString(4701), ResourceStrings.GetString(5033), ResourceStrings.GetString(5038), ResourceStrings.GetString(5043)}
        If byteCount = 0 Then
            result = ResourceStrings.GetString(5040) & suffixes(0)
        Else
            Dim bytes As Long = Math.Abs(byteCount)
            ' The base-1024 logarithm picks the suffix: 1536 bytes gives floor(1.058) = 1, and
            ' 1536/1024 = 1.5 yields "1.5" plus suffixes(1). The largest Long reaches place 6, the
            ' last of the seven suffixes.
            Dim place As Integer = Convert.ToInt32(Math.Floor(Math.Log(bytes, 1024)))
            Dim num As Double = Math.Round(bytes / Math.Pow(1024, place), 1)
            ' The sign is applied again because the scaling above worked on the absolute value.
            result = CStr(Math.Sign(byteCount) * num) & suffixes(place)
        End If
        Return result
    End Function

    Public Function ColorsEqual(first As Color, second As Color) As Boolean
        ' Compares only the ARGB channels, so a named color and an equal-valued unnamed color
        ' still match.
        Return first.A = second.A AndAlso first.R = second.R AndAlso first.G = second.G AndAlso first.B = second.B
    End Function

    Public Sub LogProcessMemory(caption As String)
        Dim proc As Process = Process.GetCurrentProcess()
        ' Both sizes are in bytes, as FormatBytes takes them.
        Dim info As String = ResourceStrings.GetString(5046) & FormatBytes(proc.WorkingSet64) & ResourceStrings.GetString(4994) & FormatBytes(proc.PagedMemorySize64)
        Logger.Debug(caption & ResourceStrings.GetString(5008) & info)
    End Sub

    Public Function IsPointOnSegment(x1 As Single, y1 As Single, x2 As Single, y2 As Single, px As Single, py As Single, tol As Single) As Boolean
        Dim onLine As Boolean = False
        Dim minY As Single
        Dim maxY As Single

        ' Halving makes tol a distance on either side of the line: tol 0.1 accepts points within
        ' 0.05.
        tol /= 2

        If y1 <= y2 Then
            minY = y1
            maxY = y2
        Else
            minY = y2
            maxY = y1
        End If

        ' A vertical segment has no slope, so only the x distance and the y range are checked.
        If x1 - x2 = 0 Then
            If Math.Abs(px - x1) < tol Then
                onLine = True
            Else
                onLine = False
            End If
            If py < minY OrElse py > maxY Then
                onLine = False
            End If
            Return onLine
        End If

        If px < Math.Min(x1, x2) OrElse px > Math.Max(x1, x2) Then
            Return False
        End If

        ' For (0,0)-(10,10) with px 5, lineY is 5, and py 5.02 passes against half-tolerance 0.05.
        Dim lineY As Single = (y2 - y1) / (x2 - x1) * (px - x1) + y1
        If Math.Abs(lineY - py) < tol Then
            onLine = True
        End If
        If lineY < minY OrElse lineY > maxY Then
            onLine = False
        End If
        Return onLine
    End Function

    Public Function FormatNumber(value As Double, Optional decimals As Integer = 2, Optional flag As Byte = 1) As String
        Dim digits As Short = CShort(decimals)

        Dim number As Double


        If flag = 0 Then

            ' Flag 0 formats the magnitude and drops the sign.
            number = Math.Abs(value)

        Else

            number = value

        End If


        ' The tiny nudge away from zero, matching the number's sign, pushes values near a rounding
        ' boundary over it before Format rounds them.
        FormatNumber = GeoMath.FormatDecimal(
               CDbl(Format$(number + (0.00001 * Math.Sign(number)), ResourceStrings.GetString(5090) & New String("0"c, digits))), 0)


        ' Togliamo l'ultimo carattere
        If Len(FormatNumber) > 1 Then
            If Right(FormatNumber, 1) = ResourceStrings.GetString(5095) Then
                FormatNumber = Mid(FormatNumber, 1, Len(FormatNumber) - 1)
            End If
        End If

    End Function

    Public Function FindColorIndex(ByRef color As Integer) As Short
        Dim i As Integer
        Dim target As Vector3
        Dim candidate As Vector3
        Dim c1 As Integer
        Dim c2 As Integer
        Dim c3 As Integer
        Dim minDistance As Double
        Dim bestIndex As Integer

        ' -2 is passed through unchanged as a special value rather than matched to a palette
        ' entry.
        If color = -2 Then
            Return -2
        End If

        For i = 0 To 15
            If QBColor(i) = color Then
                Return CShort(i)
            End If
        Next

        ' With no exact palette match, the color is split into components and compared by weighted
        ' distance to each of the 16 entries; because the test is strict, the lowest index wins a
        ' tie.
        GeoMath.SplitBytes24(color, c1, c2, c3)
        target = ComputeWeightedVector(CShort(c1), CShort(c2), CShort(c3))
        minDistance = Unbounded

        For i = 0 To 15
            Dim qb As Integer = QBColor(i)
            GeoMath.SplitBytes24(qb, c1, c2, c3)
            candidate = ComputeWeightedVector(CShort(c1), CShort(c2), CShort(c3))
            Dim distance As Double = GeoMath.Distance3D(candidate.X, candidate.Y, candidate.Z, target.X, target.Y, target.Z)
            If distance < minDistance Then
                minDistance = distance
                bestIndex = i
            End If
        Next

        Return CShort(bestIndex)
    End Function

    ''' <summary>
    ''' Applies a fixed linear weighting to the three components; FindColorIndex measures nearness
    ''' in this weighted space rather than in raw RGB.
    ''' </summary>
    Public Function ComputeWeightedVector(ByRef r As Short, ByRef g As Short, ByRef b As Short) As Vector3
        Dim result As Vector3
        result.X = 0.431 * r + 0.342 * g + 0.178 * b
        result.Y = 0.222 * r + 0.707 * g + 0.071 * b
        result.Z = 0.02 * r + 0.13 * g + 0.939 * b
        Return result
    End Function

    Public Function QBIndexToAcadColor(ByRef code As Short) As Short
        Dim result As Short
        ' Several indices share a target code (2 and 10 both give 3), so the mapping cannot be
        ' inverted exactly; codes outside 0–15 are returned unchanged.
        Select Case code
            Case 0
                result = 250
            Case 10
                result = 3
            Case 7
                result = 9
            Case 12
                result = 1
            Case 8
                result = 8
            Case 11
                result = 4
            Case 2
                result = 3
            Case 3
                result = 4
            Case 6
                result = 2
            Case 1
                result = 5
            Case 4
                result = 1
            Case 9
                result = 5
            Case 13
                result = 6
            Case 5
                result = 6
            Case 15
                result = 7
            Case 14
                result = 2
            Case Else
                result = code
        End Select
        Return result
    End Function

    Public Function AcadColorToQBIndex(ByRef code As Integer) As Integer
        Dim result As Integer
        ' Codes 10–249 are grouped into bands, so 45 gives 14. Any code not listed, such as a
        ' negative value or one above 255, falls through and returns 0, the Integer default.
        Select Case code
            Case 10 To 39
                result = 12
            Case 40 To 69
                result = 14
            Case 70 To 119
                result = 10
            Case 120 To 149
                result = 9
            Case 150 To 199
                result = 11
            Case 200 To 249
                result = 13
            Case 250
                result = 0
            Case 7, 255
                result = 15
            Case 9, 251, 252
                result = 7
            Case 8, 253, 254
                result = 8
            Case 5
                result = 9
            Case 3
                result = 10
            Case 4
                result = 11
            Case 1
                result = 12
            Case 6
                result = 13
            Case 2
                result = 14
            Case 0
                result = 0
        End Select
        Return result
    End Function

End Module
