Imports System.Drawing

Namespace EquivalentCircuitv2.TLMDescriptions

    ''' <summary>
    ''' This class provides static descriptions of the transmission-line models, for the purpose of documenting them
    ''' </summary>
    Public MustInherit Class TLMDescription

        ''' <summary>
        ''' Name doubles as the display text, because ToString returns it.
        ''' </summary>
        Public MustOverride ReadOnly Property Name As String
        ''' <summary>
        ''' Short circuit code; each subclass returns a fixed literal.
        ''' </summary>
        Public MustOverride ReadOnly Property Circuit As String

        ''' <summary>
        ''' Each entry pairs a section heading (Item1) with its body (Item2). A body may start with
        ''' a marker such as {BULLETS} or {BOLD}. The set of headings differs between models, so no
        ''' fixed list of sections can be assumed.
        ''' </summary>
        Public MustOverride ReadOnly Property DescriptionSectionsRTF As List(Of Tuple(Of String, String))

        ''' <summary>
        ''' Circuit picture for the model. Every subclass here fills it straight from a My.Resources
        ''' property on each get, and nothing in this class caches the result.
        ''' </summary>
        Public MustOverride ReadOnly Property Image As Bitmap
        ''' <summary>
        ''' The model's equation is kept as an image, not as text, so changing the formula means
        ''' replacing the bitmap resource rather than editing a string here.
        ''' </summary>
        Public MustOverride ReadOnly Property Formula As Bitmap

        ''' <summary>
        ''' Lets controls that show items through ToString display the model name.
        ''' </summary>
        Public Overrides Function ToString() As String
            ' Name is MustOverride, so this call dispatches to the subclass. Each subclass shown
            ' returns a fixed literal, so ToString never yields Nothing for them.
            Return Name
        End Function

        ''' <summary>
        ''' Black by default; only the two piecewise models override it, and they are the ones whose
        ''' description is flagged as an educational model.
        ''' </summary>
        Public Overridable ReadOnly Property TextColor As Color
            Get
                ' Color is a value type, so each caller gets its own copy and cannot change the
                ' colour seen by other callers.
                Return Color.Black
            End Get
        End Property

        ''' <summary>
        ''' Wraps text in a one-paragraph RTF document: bold Calibri at \fs22, which counts
        ''' half-points, so 11 pt. It then turns bold off and switches to Microsoft Sans Serif at
        ''' \fs17 (8.5 pt) before \par. \sa160 is 160 twips, so 8 pt of space after the paragraph.
        ''' Text is inserted as is, so backslashes and braces in it are read as RTF syntax.
        ''' </summary>
        Public Shared Function GetRTFHeader(text As String) As String
            Return "{\rtf1\fbidis\ansi\ansicpg1252\deff0\deflang1031{\fonttbl{\f0\fswiss\fprq2\fcharset0 Calibri;}{\f1\fnil\fcharset0 Microsoft Sans Serif;}}" & vbCrLf &
                   "\viewkind4\uc1\pard\ltrpar\sa160\sl252\slmult1\b\f0\fs22 " & text & "\b0\f1\fs17\par" & vbCrLf &
                   "}"
        End Function

    End Class

    ''' <summary>
    ''' Reflecting, non-blocking model with a charge-transfer resistance, assuming R_ion &gt;&gt;
    ''' R_elec; parameters R_ion, R_ct, Q, alpha and L.
    ''' </summary>
    Public Class TLMDescription_Bo
        Inherits TLMDescription

        Public Overrides ReadOnly Property Name As String
            Get
                ' The text in parentheses repeats the alternative name given at the end of the
                ' Short description, Bisquert (Open).
                Return "Simplified, reflecting, non-blocking (Bisquert Open)"
            End Get
        End Property

        Public Overrides ReadOnly Property Circuit As String
            Get
                ' A two-letter code, unlike the Tlm-style codes of the other models. Bs differs
                ' from it only in the final letter, matching the reflecting (Open) versus
                ' non-reflecting (Short) pair.
                Return "Bo"
            End Get
        End Property

        ''' <summary>
        ''' Four sections, in the order Short description, Assumptions, Parameter Units, Literature.
        ''' Bs, Tlmeb, Tlmenb and Tlmqo use the same headings in the same order. Assumptions items
        ''' are split by vbCrLf, but Parameter Units items are split by \n. VB string literals have
        ''' no escapes, so \n stays the two characters backslash and n.
        ''' </summary>
        Public Overrides ReadOnly Property DescriptionSectionsRTF As List(Of Tuple(Of String, String))
            Get
                ' A new list is built on every read, so a caller may change the returned list
                ' without affecting later reads.
                Return New List(Of Tuple(Of String, String)) From {
                    Tuple.Create("Short description", "This TLM models a porous electrode in contact with a liquid electrolyte under non-blocking conditions, which introduces a charge-transfer resistance. " &
                        "The ionic conductivity in the electrolyte, is assumed to be much smaller than the electronic conductivity in the solid phase. Ideally reflecting conditions are assumed. This model is also called Bisquert (Open)."),
                    Tuple.Create("Assumptions", "{BULLETS}Non-blocking conditions" & vbCrLf & "R_ion >> R_elec." & vbCrLf & "Reflecting boundary at inner end of the pore"),
                    Tuple.Create("Parameter Units", "{BULLETS}[R_ion] = Ohm/m\n[R_ct] = Ohm*m\n[Q] = S*s^a/m\n[alpha] = 1\n[L] = m"),
                    Tuple.Create("Literature", "Bisquert, J., Phys. Chem. Chem. Phys., 2, pp. 4185-4192, (2000).")
                    }
            End Get
        End Property

        Public Overrides ReadOnly Property Image As Bitmap
            Get
                Return My.Resources.Bo_Image
            End Get
        End Property

        Public Overrides ReadOnly Property Formula As Bitmap
            Get
                Return My.Resources.Bo_Formula
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Same parameters and sections as Bo, but with a non-reflecting inner boundary.
    ''' </summary>
    Public Class TLMDescription_Bs
        Inherits TLMDescription

        Public Overrides ReadOnly Property Name As String
            Get
                ' Differs from the Bo name only in the boundary words, non-reflecting and Short.
                Return "Simplified, non-reflecting, non-blocking (Bisquert Short)"
            End Get
        End Property

        Public Overrides ReadOnly Property Circuit As String
            Get
                Return "Bs"
            End Get
        End Property

        Public Overrides ReadOnly Property DescriptionSectionsRTF As List(Of Tuple(Of String, String))
            Get
                ' Same four headings as Bo. Only the Short description and the third Assumptions
                ' bullet change to non-reflecting, and the Parameter Units text is identical, so
                ' R_ct is listed here too. Tuple items are read-only, so a caller can reorder or
                ' drop sections in the returned list but cannot edit a heading or body in place.
                Return New List(Of Tuple(Of String, String)) From {
                    Tuple.Create("Short description", "This TLM models a porous electrode in contact with a liquid electrolyte under non-blocking conditions, which introduces a charge-transfer resistance. " &
                    "The ionic conductivity in the electrolyte, is assumed to be much smaller than the electronic conductivity in the solid phase. Ideally non-reflecting conditions are assumed. This model is also called Bisquert (Short)."),
                    Tuple.Create("Assumptions", "{BULLETS}Non-blocking conditions" & vbCrLf & "R_ion >> R_elec." & vbCrLf & "Non-reflecting boundary at inner end of the pore"),
                    Tuple.Create("Parameter Units", "{BULLETS}[R_ion] = Ohm/m\n[R_ct] = Ohm*m\n[Q] = S*s^a/m\n[alpha] = 1\n[L] = m"),
                    Tuple.Create("Literature", "Bisquert, J., Phys. Chem. Chem. Phys., 2, pp. 4185-4192, (2000).")
                    }
            End Get
        End Property

        Public Overrides ReadOnly Property Image As Bitmap
            Get
                Return My.Resources.Bs_Image
            End Get
        End Property

        Public Overrides ReadOnly Property Formula As Bitmap
            Get
                Return My.Resources.Bs_Formula
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Blocking model that adds R_elec and drops the R_ion &gt;&gt; R_elec assumption; cites two
    ''' sources, joined by vbCrLf.
    ''' </summary>
    Public Class TLMDescription_TLMeb
        Inherits TLMDescription

        Public Overrides ReadOnly Property Name As String
            Get
                ' Unlike the Simplified names, this one names no boundary. The reflecting boundary
                ' appears only in its Assumptions section.
                Return "Extended Blocking"
            End Get
        End Property

        Public Overrides ReadOnly Property Circuit As String
            Get
                ' The casing Tlmeb differs from the class-name suffix TLMeb, so a case-sensitive
                ' comparison between the two would not match.
                Return "Tlmeb"
            End Get
        End Property

        Public Overrides ReadOnly Property DescriptionSectionsRTF As List(Of Tuple(Of String, String))
            Get
                ' Parameter Units lists five items, R_ion, Q, alpha, R_elec and L, with no R_ct,
                ' in keeping with blocking conditions. Assumptions has only two bullets and leaves
                ' out R_ion >> R_elec.
                Return New List(Of Tuple(Of String, String)) From {
                    Tuple.Create("Short description", "This TLM models a porous electrode in contact with a liquid electrolyte under blocking conditions." &
                        " No assumption about the conductivity in the solid phase is made!"),
                    Tuple.Create("Assumptions", "{BULLETS}Blocking conditions" & vbCrLf & "Reflecting boundary"),
                    Tuple.Create("Parameter Units", "{BULLETS}[R_ion] = Ohm/m\n[Q] = S*s^a/m\n[alpha] = 1\n[R_elec] = Ohm/m\n[L] = m"),
                    Tuple.Create("Literature", "Bisquert, J., Phys. Chem. Chem. Phys., 2, pp. 4185-4192, (2000)." & vbCrLf &
                        "Landesfeind et al., J. Electrochem. Soc., 164 (7) A1773-A1783 (2017).")
                    }
            End Get
        End Property

        Public Overrides ReadOnly Property Image As Bitmap
            Get
                Return My.Resources.TLMeb_image
            End Get
        End Property

        Public Overrides ReadOnly Property Formula As Bitmap
            Get
                Return My.Resources.TLMenb_formula
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Non-blocking counterpart of Tlmeb, adding R_ct to its parameter list.
    ''' </summary>
    Public Class TLMDescription_TLMenb
        Inherits TLMDescription

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Extended Non-Blocking"
            End Get
        End Property

        Public Overrides ReadOnly Property Circuit As String
            Get
                ' As with Tlmeb, the code's casing differs from the class-name suffix, here
                ' TLMenb.
                Return "Tlmenb"
            End Get
        End Property

        Public Overrides ReadOnly Property DescriptionSectionsRTF As List(Of Tuple(Of String, String))
            Get
                ' Parameter Units has six items, the most of any model here: the five of Tlmeb
                ' plus R_ct, placed after R_ion. Literature again carries two citations in one
                ' body.
                Return New List(Of Tuple(Of String, String)) From {
                    Tuple.Create("Short description", "This TLM models a porous electrode in contact with a liquid electrolyte under non-blocking conditions, which introduces an additional " &
                        "charge-transfer resistance. No assumption about the conductivity in the solid phase is made!"),
                    Tuple.Create("Assumptions", "{BULLETS}Non-blocking conditions" & vbCrLf & "Reflecting boundary"),
                    Tuple.Create("Parameter Units", "{BULLETS}[R_ion] = Ohm/m\n[R_ct] = Ohm*m\n[Q] = S*s^a/m\n[alpha] = 1\n[R_elec] = Ohm/m\n[L] = m"),
                    Tuple.Create("Literature", "Bisquert, J., Phys. Chem. Chem. Phys., 2, pp. 4185-4192, (2000)." & vbCrLf &
                    "Landesfeind et al., J. Electrochem. Soc., 164 (7) A1773-A1783 (2017).")
                    }
            End Get
        End Property

        Public Overrides ReadOnly Property Image As Bitmap
            Get
                Return My.Resources.TLMenb_image
            End Get
        End Property

        Public Overrides ReadOnly Property Formula As Bitmap
            Get
                Return My.Resources.TLMenb_formula
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Piecewise network with a capacitive inner boundary. Its sections replace Parameter Units and
    ''' Literature with a comparison to the analytical models.
    ''' </summary>
    Public Class TLMDescription_Tlmo
        Inherits TLMDescription

        Public Overrides ReadOnly Property TextColor As Color
            Get
                Return Color.Firebrick
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                ' Here Open goes with a capacitive inner boundary, as the Short description
                ' states, whereas in Bisquert (Open) the Short description pairs Open with a
                ' reflecting boundary.
                Return "Piecewise Transmission-Line-Model (Open)"
            End Get
        End Property

        Public Overrides ReadOnly Property Circuit As String
            Get
                Return "Tlmo"
            End Get
        End Property

        Public Overrides ReadOnly Property DescriptionSectionsRTF As List(Of Tuple(Of String, String))
            Get
                ' Three sections instead of four, with no Parameter Units or Literature. The Short
                ' description body starts with {BOLD}, then a first line ended by vbCrLf, then the
                ' prose. In the last body, doubled quotes yield one quotation mark around
                ' macroscopic, and \n is again the two literal characters backslash and n, not a
                ' line break.
                Return New List(Of Tuple(Of String, String)) From {
                    Tuple.Create("Short description", "{BOLD}Educational Model - Typically not used for fitting" & vbCrLf &
                    "This TLM can construct a piecewise TLM network under blocking conditions and with capacitive inner boundary. The inner boundary is assumed to have the same capacitive behavior as the rest of the pore. The number of loops can be specified."),
                    Tuple.Create("Assumptions", "{BULLETS}Blocking conditions" & vbCrLf & "R_ion >> R_elec." & vbCrLf & "Capacitive boundary at inner end of the pore" & vbCrLf & "Capacitive behavior of inner boundary the same as for the pore"),
                    Tuple.Create("Difference to analytical TLMs", "While other TLMs approach the problem by assuming infinitesimal repeating elements and their integral value over the length of the pore, this piecewise model calculates an actual connection of ""macroscopic"" subcircuits, with the given count n.\n" &
                                 "To match them, n needs to be large, and the parameter values need to be normalized to n (likewise other TLMs need to factor in L).")
                    }
            End Get
        End Property

        Public Overrides ReadOnly Property Image As Bitmap
            Get
                Return My.Resources.Tlmo_Image
            End Get
        End Property

        Public Overrides ReadOnly Property Formula As Bitmap
            Get
                Return My.Resources.Tlmo_Formula
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Blocking, reflecting model assuming R_ion &gt;&gt; R_elec; parameters R_ion, Q, alpha and L.
    ''' </summary>
    Public Class TLMDescription_Tlmqo
        Inherits TLMDescription

        Public Overrides ReadOnly Property Name As String
            Get
                ' The name gives only the boundary, reflecting. Circuit's trailing o and the
                ' (Open) in the Short description mark the same choice.
                Return "Simplified blocking conditions (reflecting)"
            End Get
        End Property

        Public Overrides ReadOnly Property Circuit As String
            Get
                Return "Tlmqo"
            End Get
        End Property

        Public Overrides ReadOnly Property DescriptionSectionsRTF As List(Of Tuple(Of String, String))
            Get
                ' Four sections, as in Bo, but Assumptions has only two bullets and names no
                ' boundary condition. Parameter Units has four items, without R_ct or R_elec.
                Return New List(Of Tuple(Of String, String)) From {
                    Tuple.Create("Short description", "The TLM-Q (Open) models a porous electrode in contact with a liquid electrolyte under blocking conditions." &
                    " The ionic conductivity in the electrolyte, is assumed to be much smaller than the electronic conductivity in the solid phase."),
                    Tuple.Create("Assumptions", "{BULLETS}Blocking conditions" & vbCrLf & "R_ion >> R_elec."),
                    Tuple.Create("Parameter Units", "{BULLETS}[R_ion] = Ohm/m\n[Q] = S*s^a/m\n[alpha] = 1\n[L] = m"),
                    Tuple.Create("Literature", "M. Eikerling and A. A. Kornyshev, J. Electroanal. Chem., 475, 107 (1999)")
                    }
            End Get
        End Property

        Public Overrides ReadOnly Property Image As Bitmap
            Get
                Return My.Resources.TLMQ_image
            End Get
        End Property

        Public Overrides ReadOnly Property Formula As Bitmap
            Get
                Return My.Resources.TLMQ_formula
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Non-reflecting counterpart of Tlmqo; unlike it, this one has no Literature section.
    ''' </summary>
    Public Class TLMDescription_TLMQs
        Inherits TLMDescription

        Public Overrides ReadOnly Property Name As String
            Get
                Return "Simplified blocking conditions (non-reflecting)"
            End Get
        End Property

        Public Overrides ReadOnly Property Circuit As String
            Get
                ' Forms a pair with Tlmqo that differs only in the last letter, s for the
                ' non-reflecting boundary and o for the reflecting one.
                Return "Tlmqs"
            End Get
        End Property

        Public Overrides ReadOnly Property DescriptionSectionsRTF As List(Of Tuple(Of String, String))
            Get
                ' Besides the description, only Assumptions differs from Tlmqo, with a third
                ' bullet for the non-reflecting boundary. The Parameter Units text is the same
                ' word for word.
                Return New List(Of Tuple(Of String, String)) From {
                    Tuple.Create("Short description", "The TLM-Q (Short) models a porous electrode in contact with a liquid electrolyte under blocking conditions." &
                    " The ionic conductivity in the electrolyte, is assumed to be much smaller than the electronic conductivity in the solid phase. The inner pore boundary is modeled as non-reflecting (absorbing)."),
                    Tuple.Create("Assumptions", "{BULLETS}Blocking conditions" & vbCrLf & "R_ion >> R_elec." & vbCrLf & "Non-reflecting boundary"),
                    Tuple.Create("Parameter Units", "{BULLETS}[R_ion] = Ohm/m\n[Q] = S*s^a/m\n[alpha] = 1\n[L] = m")
                    }
            End Get
        End Property

        Public Overrides ReadOnly Property Image As Bitmap
            Get
                Return My.Resources.Tlmqs_image
            End Get
        End Property

        Public Overrides ReadOnly Property Formula As Bitmap
            Get
                Return My.Resources.Tlmqs_formula
            End Get
        End Property
    End Class

    ''' <summary>
    ''' Piecewise network with a non-reflecting inner boundary; drawn in Firebrick like Tlmo.
    ''' </summary>
    Public Class TLMDescription_Tlms
        Inherits TLMDescription

        Public Overrides ReadOnly Property TextColor As Color
            Get
                Return Color.Firebrick
            End Get
        End Property

        Public Overrides ReadOnly Property Name As String
            Get
                ' Short pairs with the Open of Tlmo. Here it stands for the non-reflecting inner
                ' boundary named in the Short description.
                Return "Piecewise Transmission-Line-Model (Short)"
            End Get
        End Property

        Public Overrides ReadOnly Property Circuit As String
            Get
                Return "Tlms"
            End Get
        End Property

        Public Overrides ReadOnly Property DescriptionSectionsRTF As List(Of Tuple(Of String, String))
            Get
                ' Same three headings as Tlmo, and the Difference to analytical TLMs body is the
                ' same text, so keeping the two alike means editing both classes. The Short
                ' description leaves out the Tlmo sentence about the capacitive behaviour of the
                ' inner boundary.
                Return New List(Of Tuple(Of String, String)) From {
                    Tuple.Create("Short description", "{BOLD}Educational Model - Typically not used for fitting" & vbCrLf &
                    "This TLM can construct a piecewise TLM network under blocking conditions and with non-reflecting inner boundary. The number of loops can be specified."),
                    Tuple.Create("Assumptions", "{BULLETS}Blocking conditions" & vbCrLf & "R_ion >> R_elec." & vbCrLf & "Non-reflecting boundary at inner end of the pore"),
                    Tuple.Create("Difference to analytical TLMs", "While other TLMs approach the problem by assuming infinitesimal repeating elements and their integral value over the length of the pore, this piecewise model calculates an actual connection of ""macroscopic"" subcircuits, with the given count n.\n" &
                                 "To match them, n needs to be large, and the parameter values need to be normalized to n (likewise other TLMs need to factor in L).")
                    }
            End Get
        End Property

        Public Overrides ReadOnly Property Image As Bitmap
            Get
                Return My.Resources.Tlms_Image
            End Get
        End Property

        Public Overrides ReadOnly Property Formula As Bitmap
            Get
                Return My.Resources.Tlms_Formula
            End Get
        End Property
    End Class

End Namespace
