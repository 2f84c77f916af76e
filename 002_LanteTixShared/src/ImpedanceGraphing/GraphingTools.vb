Imports System.Drawing
Namespace ImpedanceGraphing

Public Class GraphingTools

    Private Shared ColorLookup As Dictionary(Of Integer, Color)
    Private Shared ColorLock As New Object

    ''' <summary>
    ''' Returns the named KnownColor with the same ARGB value when there is one, so the colour keeps
    ''' its name. Otherwise returns a plain ARGB colour.
    ''' </summary>
    Public Shared Function LookupColor(Argb As Integer) As Color

        ' Only the one-time fill runs under the lock. The lookups below run outside it, and the
        ' dictionary is never written again after the fill.
        SyncLock ColorLock

            If ColorLookup Is Nothing Then

                ColorLookup = New Dictionary(Of Integer, Color)
                Dim knownColorList = [Enum].GetValues(GetType(KnownColor)).Cast(Of KnownColor).ToList
                ' Only this index range of the KnownColor values is used (26 = Transparent, 166 =
                ' YellowGreen). When two names share an ARGB value, the first one added is kept.
                For i = 26 To 166
                    Dim adding = Color.FromKnownColor(knownColorList(i))
                    Dim colorArgb = adding.ToArgb
                    If Not ColorLookup.ContainsKey(colorArgb) Then
                        ColorLookup.Add(colorArgb, adding)
                    End If
                Next

            End If

        End SyncLock


        If ColorLookup.ContainsKey(Argb) Then
            Return ColorLookup(Argb)
        Else
            Return Color.FromArgb(Argb)
        End If


    End Function


End Class

End Namespace
