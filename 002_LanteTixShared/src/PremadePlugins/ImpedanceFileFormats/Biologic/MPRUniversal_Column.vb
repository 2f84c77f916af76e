Imports LanteTix_Shared.PremadePlugins.ImpedanceFileFormats.Biologic.MPRUniversal_Column
Namespace PremadePlugins.ImpedanceFileFormats.Biologic

''' <summary>
''' The debugger line reads BiologicField, which is InvalidField for any tag missing from the
''' BiologicFields enum, even when SetTypeFromTag has given the column a proper name and type.
''' </summary>
<DebuggerDisplay("{BiologicField} ({Tag}): {ColumnType} {FieldSize} bytes")>
Public Class MPRUniversal_Column
    ''' <summary>
    ''' Tag is the only field SetTypeFromTag switches on, and BiologicField reads it on every call.
    ''' Its default is 0, and no case in the table lists 0, so a column whose Tag was never set
    ''' falls through to SetUnknownV. It also reads InvalidField, because no BiologicFields member
    ''' has the value 0.
    ''' </summary>
    Public Property Tag As Integer
    ''' <summary>
    ''' The default is b_uint8, the ColumnTypes member with value 0. A column that has not yet been
    ''' passed through SetTypeFromTag therefore reports a FieldSize of 1 byte rather than 0. SetV
    ''' and SetUnknownV are the only code here that writes this property.
    ''' </summary>
    Public Property ColumnType As ColumnTypes
    Public ReadOnly Property BiologicField As BiologicFields
        Get
            ' Enum.IsDefined needs the value to be of the enum's underlying type, which is Integer
            ' here. Changing Tag to another integer type (Short, Long) would make this throw
            ' ArgumentException instead of returning False.
            If [Enum].IsDefined(GetType(BiologicFields), Tag) Then
                ' The cast keeps the number as it is, so when Tag is a member, BiologicField
                ' always has the same numeric value as Tag. For example, Tag 39 gives I_Range and
                ' Tag 131 gives Ns.
                Return CType(Tag, BiologicFields)
            Else
                ' This result is separate from IsInvalid. A column can be InvalidField here and
                ' still be fully readable, with IsInvalid False.
                Return BiologicFields.InvalidField
            End If
        End Get
    End Property

    ''' <summary>
    ''' Name is a display string and is not unique. Tags 28 and 71 both give "control/°C", tags 428
    ''' and 429 both give "Potential/V", and every custom-matched column gets "ExternDefined". Code
    ''' that must tell columns apart should key on Tag.
    ''' </summary>
    Public Property Name As String
    ''' <summary>
    ''' IsInvalid ends up True only when SetUnknownV finds no custom entry. Built-in tags leave it
    ''' False, and so do custom-matched tags. That includes built-in tags whose table names read
    ''' "Unknown" (165, 166) or "Unk1" to "Unk10" (86 to 95).
    ''' </summary>
    Public Property IsInvalid As Boolean
    ''' <summary>
    ''' This is derived from ColumnType on every read, so it follows any later change to ColumnType.
    ''' </summary>
    Public ReadOnly Property FieldSize As Integer
        Get
            ' Only ColumnType decides the width. Tag and Name play no part, so two columns with
            ' different tags but the same type always report the same FieldSize.
            Select Case ColumnType
                Case ColumnTypes.b_double
                    ' Eight bytes, the size of a Double. Tags such as 4 (time/s), 7 (dq/mA.h) and
                    ' 24 (cycle number) are given this type by the table.
                    Return 8
                Case ColumnTypes.b_float
                    ' Four bytes, the size of a Single. Most built-in tags in SetTypeFromTag map
                    ' to b_float, so this is the width most columns report.
                    Return 4
                Case ColumnTypes.b_uint16
                    ' Two bytes, the size of a UInt16. For example, a record holding Ns (tag 131,
                    ' 2 bytes) and freq/Hz (tag 32, 4 bytes) spans 6 bytes.
                    Return 2
                Case ColumnTypes.b_uint32
                    ' Four bytes, the size of a UInt32. b_float gives the same width, so FieldSize
                    ' alone cannot tell an integer column from a floating-point one; ColumnType
                    ' must be checked for that.
                    Return 4
                Case ColumnTypes.b_uint8
                    ' One byte. Tag 1 is the only built-in case that sets this type, and a freshly
                    ' created column also lands here through its default ColumnType.
                    Return 1
                ' Flag columns are given no width of their own. For a record of time/s (tag 4, 8),
                ' Ewe/V (tag 6, 4), I Range (tag 39, 2) and ox/red (tag 2, 0), the sizes add up to
                ' 14 bytes.
                Case ColumnTypes.b_flag
                    ' Because 0 is returned, a running byte offset built by adding FieldSize
                    ' values does not move past a flag column. The next column starts at the same
                    ' offset.
                    Return 0
                ' A ColumnTypes member added without a case here gets width 0, the same as a flag.
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    ''' <summary>
    ''' The parameter Name shadows the property of the same name, since VB is case-insensitive.
    ''' Without Me the assignment would go to the parameter and the property would stay unchanged.
    ''' </summary>
    Private Sub SetV(ColType As ColumnTypes, Name As String)
        ' FieldSize reads ColumnType each time it is asked, so setting the type here is all that
        ' is needed; there is no stored width to keep in step.
        Me.ColumnType = ColType
        ' Every built-in case overwrites Name here. An "ExternDefined" or "UnknownValue" left from
        ' an earlier call therefore does not survive a later call with a listed tag.
        Me.Name = Name
    End Sub
    ''' <summary>
    ''' SetUnknownV handles any tag the built-in table does not list. It first scans the user's
    ''' custom tag list for a matching number. Failing that, it gives the column a placeholder name,
    ''' a four-byte integer type and IsInvalid True. It writes the same three properties that SetV
    ''' and SetTypeFromTag manage.
    ''' </summary>
    Private Sub SetUnknownV(userOptions As BiologicMPROptions)
        ' userOptions and its CustomTags must not be Nothing once an unlisted tag turns up, or
        ' this loop throws. Known tags never touch userOptions, so Nothing passes unnoticed until
        ' the first unlisted tag.
        For Each t In userOptions.CustomTags
            ' The first entry with a matching tag wins. Later entries with the same tag are never
            ' looked at.
            If t.Item1 = Me.Tag Then
                ' Item1 of a custom entry is compared with Tag, and Item2 becomes the column type.
                ' An entry may name any ColumnTypes member, including b_flag, in which case the
                ' custom column reports FieldSize 0 just like a built-in flag.
                ColumnType = t.Item2
                ' Every custom column gets this same name, so two custom columns cannot be told
                ' apart by Name, only by Tag.
                Name = "ExternDefined"
                ' This is set explicitly even though SetTypeFromTag has already reset it, so a
                ' direct match always leaves the column marked valid.
                IsInvalid = False
                ' Returning here skips the fallback below. Without it, every matched column would
                ' then be overwritten with "UnknownValue", b_uint32 and IsInvalid True.
                Return
            End If
        Next
        ' With no match, the column is still given a 4-byte width through b_uint32. FieldSize then
        ' returns 4 rather than 0, and IsInvalid tells callers the values carry no known meaning.
        Name = "UnknownValue"
        ColumnType = ColumnTypes.b_uint32
        ' All three of Name, ColumnType and IsInvalid are written on this path as well. As a
        ' result, no combination of calls leaves a value from an earlier tag on an unmatched
        ' column.
        IsInvalid = True
    End Sub
    ''' <summary>
    ''' SetTypeFromTag fills ColumnType, Name and IsInvalid from Tag. Each listed tag triggers
    ''' exactly one SetV call with a fixed type and display string; any other number is passed to
    ''' SetUnknownV together with userOptions. After the call, FieldSize reflects the new type,
    ''' while BiologicField depends only on Tag and is unaffected.
    ''' </summary>
    Public Sub SetTypeFromTag(userOptions As BiologicMPROptions)
        ' This is reset before the lookup because only SetUnknownV ever sets it to True. Reusing
        ' an instance for a new tag would otherwise keep a stale True from an earlier unlisted
        ' tag.
        IsInvalid = False
        ' Tag must be assigned before this call. ColumnType and Name are not recomputed when Tag
        ' changes later, while BiologicField is.
        Select Case Tag
            ' The width comes from the tag, never from the display name. "<I>/mA" is b_double at
            ' tag 11 but b_float at tag 76.
            Case 1
                ' Tag 1 is the only built-in tag read as a single byte. Its BiologicFields member
                ' is mode.
                SetV(ColumnTypes.b_uint8, "mode")
            Case 2
                ' This is the first of the table's flag tags. The others are 3, 21, 31, 49, 65 and
                ' 463, and each of them reports FieldSize 0.
                SetV(ColumnTypes.b_flag, "ox/red")
            Case 3
                SetV(ColumnTypes.b_flag, "error")
            Case 4
                ' time/s is a double spanning 8 bytes. Tags 437 to 440, 460 and 464 also hold
                ' times as doubles, while tag 510, "LTime/s", is a 4-byte float.
                SetV(ColumnTypes.b_double, "time/s")
            Case 5
                ' Tags 5, 19 and 20 give three different control names, all b_float. Tag 5 maps to
                ' member control_V_mA, tag 19 to control_V_mA2 and tag 20 to control_mA.
                SetV(ColumnTypes.b_float, "control/V/mA")
            Case 6
                SetV(ColumnTypes.b_float, "Ewe/V")
            Case 7
                SetV(ColumnTypes.b_double, "dq/mA.h")
            Case 8
                SetV(ColumnTypes.b_float, "I/mA")
            Case 9
                SetV(ColumnTypes.b_float, "Ece/V")
            Case 10
                ' Tag 10 has a name and a type but no BiologicFields member. Its BiologicField
                ' therefore reads InvalidField while IsInvalid stays False. Tags 12 and 14 below
                ' behave the same way.
                SetV(ColumnTypes.b_float, "Aux/V")
            Case 11
                SetV(ColumnTypes.b_double, "<I>/mA")
            Case 12
                SetV(ColumnTypes.b_double, "log(|<I>/A|)")
            Case 13
                SetV(ColumnTypes.b_double, "(Q-Qo)/mA.h")
            Case 14
                SetV(ColumnTypes.b_double, "x")
            ' Tag 15 is not listed and falls through to the custom tags.
            Case 16
                ' Tags 16 to 18 are three float inputs. Only tag 16 has a BiologicFields member,
                ' Analog_In_1, so tags 17 and 18 read InvalidField in the debugger.
                SetV(ColumnTypes.b_float, "Analog IN 1/V")
            Case 17
                SetV(ColumnTypes.b_float, "Analog IN 2/V")
            Case 18
                SetV(ColumnTypes.b_float, "Analog IN 3/V")
            Case 19
                SetV(ColumnTypes.b_float, "control/V")
            Case 20
                SetV(ColumnTypes.b_float, "control/mA")
            Case 21
                SetV(ColumnTypes.b_flag, "control changes")
            Case 22
                SetV(ColumnTypes.b_double, "log(|I/A|)")
            Case 23
                SetV(ColumnTypes.b_double, "dQ/mA.h")
            Case 24
                ' cycle number is stored as an 8-byte double, not as an integer type. Tag 451
                ' repeats the same name and type, but only tag 24 maps to the member cycle_number.
                SetV(ColumnTypes.b_double, "cycle number")
            Case 25
                SetV(ColumnTypes.b_double, "DQ/mA.h")
            Case 26
                SetV(ColumnTypes.b_float, "Rapp/Ohm")
            Case 27
                SetV(ColumnTypes.b_float, "Ewe-Ece/V")
            ' Tag 231 carries the same name, "E21/V", with the same float type.
            Case 28
                ' Tags 28 to 30 share their names with tags 71 to 73, each pair with the same
                ' float type, so Name cannot tell the two in a pair apart. None of these six tags
                ' has a BiologicFields member.
                SetV(ColumnTypes.b_float, "control/°C")
            Case 29
                SetV(ColumnTypes.b_float, "T/°C")
            Case 30
                SetV(ColumnTypes.b_float, "rotation rate/rpm")
            Case 31
                ' Tag 31 is a flag with member Ns_changes. It adds no bytes to a record width.
                SetV(ColumnTypes.b_flag, "Ns changes")
            Case 32
                ' Tags 32 to 38, freq/Hz through -Im(Z)/Ohm, are all floats. Each has a
                ' BiologicFields member, freq through ImZ, in the same order as the tags.
                SetV(ColumnTypes.b_float, "freq/Hz")
            Case 33
                SetV(ColumnTypes.b_float, "|Ewe|/V")
            Case 34
                SetV(ColumnTypes.b_float, "|I|/A")
            Case 35
                SetV(ColumnTypes.b_float, "Phase(Z)/deg")
            Case 36
                SetV(ColumnTypes.b_float, "|Z|/Ohm")
            Case 37
                SetV(ColumnTypes.b_float, "Re(Z)/Ohm")
            Case 38
                SetV(ColumnTypes.b_float, "-Im(Z)/Ohm")
            ' Like tags 131, 465 and 466, this is a two-byte column.
            Case 39
                ' Besides Ns at tag 131, this is the only two-byte tag with a BiologicFields
                ' member, I_Range. The other two-byte tags, 465 and 466, read InvalidField.
                SetV(ColumnTypes.b_uint16, "I Range")
            Case 40
                ' Tags 40 to 47 are all doubles, and none of them has a BiologicFields member, so
                ' the debugger shows InvalidField for each while IsInvalid stays False.
                SetV(ColumnTypes.b_double, "Q charge/mA.h")
            Case 41
                SetV(ColumnTypes.b_double, "Q discharge/mA.h")
            Case 42
                SetV(ColumnTypes.b_double, "Q charge (mA.h/g)")
            Case 43
                SetV(ColumnTypes.b_double, "Q discharge (mA.h/g)")
            Case 44
                SetV(ColumnTypes.b_double, "Q anodic/C")
            Case 45
                SetV(ColumnTypes.b_double, "Q cathodic/C")
            Case 46
                SetV(ColumnTypes.b_double, "Q anodic (C/cm�)")
            Case 47
                SetV(ColumnTypes.b_double, "Q cathodic (C/cm�)")
            ' Tag 48 is not listed and falls through to the custom tags.
            Case 49
                ' Tag 49 is a flag with no BiologicFields member, so it reports both FieldSize 0
                ' and InvalidField.
                SetV(ColumnTypes.b_flag, "End buf")
            Case 50
                ' Tags 50 to 64 are floats, and none of them has a BiologicFields member; the next
                ' member after I_Range (39) is counter_inc at tag 65.
                SetV(ColumnTypes.b_float, "E0/V")
            Case 51
                SetV(ColumnTypes.b_float, "Ian min/mA")
            Case 52
                SetV(ColumnTypes.b_float, "Ian max/mA")
            Case 53
                SetV(ColumnTypes.b_float, "Ica min/mA")
            Case 54
                SetV(ColumnTypes.b_float, "Ica max/mA")
            Case 55
                SetV(ColumnTypes.b_float, "Ean end/V")
            Case 56
                SetV(ColumnTypes.b_float, "Eca end/V")
            Case 57
                SetV(ColumnTypes.b_float, "Ece min/V")
            Case 58
                SetV(ColumnTypes.b_float, "Ece max/V")
            Case 59
                SetV(ColumnTypes.b_float, "Analog IN 1/V min")
            Case 60
                SetV(ColumnTypes.b_float, "Analog IN 1/V max")
            Case 61
                SetV(ColumnTypes.b_float, "Analog IN 2/V min")
            Case 62
                SetV(ColumnTypes.b_float, "Analog IN 2/V max")
            Case 63
                SetV(ColumnTypes.b_float, "Analog IN 3/V min")
            Case 64
                SetV(ColumnTypes.b_float, "Analog IN 3/V max")
            Case 65
                ' Tag 65 is a flag whose member is counter_inc. BiologicField can name it even
                ' though FieldSize reports 0 bytes for it.
                SetV(ColumnTypes.b_flag, "counter inc.")
            Case 66
                SetV(ColumnTypes.b_float, "I forward/mA")
            Case 67
                SetV(ColumnTypes.b_float, "I reverse/mA")
            Case 68
                SetV(ColumnTypes.b_float, "I delta/uA")
            Case 69
                SetV(ColumnTypes.b_float, "Rwe/Ohm")
            Case 70
                ' Pwe/W maps to the BiologicFields member P, with value 70. The neighbouring tags
                ' 66 to 69 have no member.
                SetV(ColumnTypes.b_float, "Pwe/W")
            Case 71
                SetV(ColumnTypes.b_float, "control/°C")
            Case 72
                SetV(ColumnTypes.b_float, "T/°C")
            Case 73
                SetV(ColumnTypes.b_float, "rotation rate/rpm")
            Case 74
                ' This is the only double among tags 66 to 122; all the others in that range are
                ' 4-byte floats. Its member is Energy, with value 74.
                SetV(ColumnTypes.b_double, "|Energy|/W.h")
            Case 75
                SetV(ColumnTypes.b_float, "Analog OUT/V")
            Case 76
                ' This float shares the name "<I>/mA" with the 8-byte tag 11. BiologicField tells
                ' the two apart: tag 11 maps to I_mA and tag 76 to _I_2.
                SetV(ColumnTypes.b_float, "<I>/mA")
            Case 77
                SetV(ColumnTypes.b_float, "<Ewe>/V")
            Case 78
                ' Cs-2/uF-2 maps to member Cs_2_µF_2, value 78. Tags 79 to 95 that follow it have
                ' no member.
                SetV(ColumnTypes.b_float, "Cs-2/uF-2")
            Case 79
                SetV(ColumnTypes.b_float, "E step/V")
            Case 80
                SetV(ColumnTypes.b_float, "Rp/Ohm")
            Case 81
                SetV(ColumnTypes.b_float, "Ecorr/V")
            Case 82
                SetV(ColumnTypes.b_float, "Icorr/mA")
            Case 83
                SetV(ColumnTypes.b_float, "I/A/cm2")
            Case 84
                SetV(ColumnTypes.b_float, "Q/C/cm2")
            Case 85
                SetV(ColumnTypes.b_float, "Aux")
            Case 86
                ' Tags 86 to 95 get the fixed names Unk1 to Unk10 from the table itself, so they
                ' count as built-in: IsInvalid stays False, the width is 4 bytes, and a custom
                ' entry with one of these numbers is never consulted.
                SetV(ColumnTypes.b_float, "Unk1")
            Case 87
                SetV(ColumnTypes.b_float, "Unk2")
            Case 88
                SetV(ColumnTypes.b_float, "Unk3")
            Case 89
                SetV(ColumnTypes.b_float, "Unk4")
            Case 90
                SetV(ColumnTypes.b_float, "Unk5")
            Case 91
                SetV(ColumnTypes.b_float, "Unk6")
            Case 92
                SetV(ColumnTypes.b_float, "Unk7")
            Case 93
                SetV(ColumnTypes.b_float, "Unk8")
            Case 94
                SetV(ColumnTypes.b_float, "Unk9")
            Case 95
                SetV(ColumnTypes.b_float, "Unk10")
            Case 96
                ' Tags 96 to 101 repeat the impedance group for the ce columns. Tags 96 and 98 to
                ' 101 map to members Ece_abs, Phase_ce, Zabs_ce, ReZ_ce and ImZ_ce; tag 97 has no
                ' member.
                SetV(ColumnTypes.b_float, "|Ece|/V")
            Case 97
                SetV(ColumnTypes.b_float, "|Ice|/A")
            Case 98
                SetV(ColumnTypes.b_float, "Phase(Zce)/deg")
            Case 99
                SetV(ColumnTypes.b_float, "|Zce|/Ohm")
            Case 100
                SetV(ColumnTypes.b_float, "Re(Zce)/Ohm")
            Case 101
                SetV(ColumnTypes.b_float, "-Im(Zce)/Ohm")
            Case 102
                SetV(ColumnTypes.b_float, "Cce-2/uF-2")
            Case 103
                SetV(ColumnTypes.b_float, "Estack/V")
            Case 104
                SetV(ColumnTypes.b_float, "Istack/A")
            Case 105
                SetV(ColumnTypes.b_float, "|E21|/V")
            Case 106
                SetV(ColumnTypes.b_float, "Phase(Z21)/deg")
            Case 107
                SetV(ColumnTypes.b_float, "|E32|/V")
            Case 108
                SetV(ColumnTypes.b_float, "Phase(Z32)/deg")
            Case 109
                ' "|Z21|/Ohm" here has the same Name as tag 321. Likewise, tags 106, 110 and 111
                ' share their names with tags 291, 351 and 381, so only Tag distinguishes the
                ' columns in each pair.
                SetV(ColumnTypes.b_float, "|Z21|/Ohm")
            Case 110
                SetV(ColumnTypes.b_float, "Re(Z21)/Ohm")
            Case 111
                SetV(ColumnTypes.b_float, "-Im(Z21)/Ohm")
            Case 112
                SetV(ColumnTypes.b_float, "C21-2/uF-2")
            Case 113
                SetV(ColumnTypes.b_float, "|Z32|/Ohm")
            Case 114
                SetV(ColumnTypes.b_float, "Re(Z32)/Ohm")
            Case 115
                SetV(ColumnTypes.b_float, "-Im(Z32)/Ohm")
            Case 116
                SetV(ColumnTypes.b_float, "C32-2/uF-2")
            Case 117
                SetV(ColumnTypes.b_float, "E21/V")
            Case 118
                SetV(ColumnTypes.b_float, "E32/V")
            Case 119
                SetV(ColumnTypes.b_float, "Re(Y)/Ohm-1")
            Case 120
                SetV(ColumnTypes.b_float, "Im(Y)/Ohm-1")
            Case 121
                SetV(ColumnTypes.b_float, "|Y|/Ohm-1")
            Case 122
                SetV(ColumnTypes.b_float, "Phase(Y)/deg")
            Case 123
                ' Tags 123 to 126 are doubles that map to members Energy_charge, Energy_discharge,
                ' Capacitance_charge and Capacitance_discharge, in tag order.
                SetV(ColumnTypes.b_double, "Energy we charge/W.h")
            Case 124
                SetV(ColumnTypes.b_double, "Energy we discharge/W.h")
            Case 125
                SetV(ColumnTypes.b_double, "Capacitance charge/uF")
            Case 126
                SetV(ColumnTypes.b_double, "Capacitance discharge/uF")
            Case 127
                SetV(ColumnTypes.b_float, "Delta(Phase(Z))/%")
            Case 128
                SetV(ColumnTypes.b_float, "Delta(|Z|)/%")
            Case 129
                SetV(ColumnTypes.b_float, "Delta(Re(Z))/%")
            Case 130
                SetV(ColumnTypes.b_float, "Delta(-Im(Z))/%")
            Case 131
                ' Ns is two bytes wide and maps to member Ns, value 131. It is the only built-in
                ' two-byte tag between 40 and 464.
                SetV(ColumnTypes.b_uint16, "Ns")
            Case 132
                SetV(ColumnTypes.b_float, "dI/dt/mA/s")
            Case 133
                SetV(ColumnTypes.b_float, "Delta(mass)/g")
            Case 134
                ' Tags 134 to 153 carry the built-in names Custom01 to Custom20 and are resolved
                ' by this table. The user's CustomTags list applies only to numbers missing from
                ' the table, and matches from that list are always named "ExternDefined".
                SetV(ColumnTypes.b_float, "Custom01")
            Case 135
                SetV(ColumnTypes.b_float, "Custom02")
            Case 136
                SetV(ColumnTypes.b_float, "Custom03")
            Case 137
                SetV(ColumnTypes.b_float, "Custom04")
            Case 138
                SetV(ColumnTypes.b_float, "Custom05")
            Case 139
                SetV(ColumnTypes.b_float, "Custom06")
            Case 140
                SetV(ColumnTypes.b_float, "Custom07")
            Case 141
                SetV(ColumnTypes.b_float, "Custom08")
            Case 142
                SetV(ColumnTypes.b_float, "Custom09")
            Case 143
                SetV(ColumnTypes.b_float, "Custom10")
            Case 144
                SetV(ColumnTypes.b_float, "Custom11")
            Case 145
                SetV(ColumnTypes.b_float, "Custom12")
            Case 146
                SetV(ColumnTypes.b_float, "Custom13")
            Case 147
                SetV(ColumnTypes.b_float, "Custom14")
            Case 148
                SetV(ColumnTypes.b_float, "Custom15")
            Case 149
                SetV(ColumnTypes.b_float, "Custom16")
            Case 150
                SetV(ColumnTypes.b_float, "Custom17")
            Case 151
                SetV(ColumnTypes.b_float, "Custom18")
            Case 152
                SetV(ColumnTypes.b_float, "Custom19")
            Case 153
                SetV(ColumnTypes.b_float, "Custom20")
            Case 154
                SetV(ColumnTypes.b_float, "Delta(Phase(Y))/%")
            Case 155
                SetV(ColumnTypes.b_float, "Delta(|Y|)/%")
            Case 156
                SetV(ColumnTypes.b_float, "Delta(Re(Y))/%")
            Case 157
                SetV(ColumnTypes.b_float, "Delta(-Im(Y))/%")
            Case 158
                SetV(ColumnTypes.b_float, "t low")
            Case 159
                SetV(ColumnTypes.b_float, "t high")
            Case 160
                SetV(ColumnTypes.b_float, "dt/dE/s/V")
            Case 161
                SetV(ColumnTypes.b_float, "Delta(Phase(Z))/deg")
            Case 162
                SetV(ColumnTypes.b_float, "Delta(Phase(Y))/deg")
            Case 163
                SetV(ColumnTypes.b_float, "|Estack|/V")
            Case 164
                SetV(ColumnTypes.b_float, "|Istack|/A")
            Case 165
                ' Tags 165 and 166 both get the name "Unknown" from the table. This is not the
                ' "UnknownValue" that SetUnknownV assigns: these stay 4-byte floats with IsInvalid
                ' False.
                SetV(ColumnTypes.b_float, "Unknown")
            Case 166
                SetV(ColumnTypes.b_float, "Unknown")
            Case 167
                SetV(ColumnTypes.b_float, "Phase(I)/rad")
            Case 168
                SetV(ColumnTypes.b_float, "Rcmp/Ohm")
            Case 169
                ' Cs/uF maps to member Cs_µF, value 169, and tags 172 and 173 map to Cp_µF and
                ' Cp_2_µF_2. After 173, no tag has a member until 430.
                SetV(ColumnTypes.b_float, "Cs/uF")
            Case 170
                SetV(ColumnTypes.b_float, "sin ampl/V")
            Case 171
                SetV(ColumnTypes.b_float, "Conductivity/S.cm-1")
            Case 172
                SetV(ColumnTypes.b_float, "Cp/uF")
            Case 173
                SetV(ColumnTypes.b_float, "Cp-2/uF-2")
            Case 174
                SetV(ColumnTypes.b_float, "<Ewe/V>")
            Case 175
                SetV(ColumnTypes.b_float, "Efficiency/%")
            Case 176
                SetV(ColumnTypes.b_float, "Cycling rate charge")
            Case 177
                SetV(ColumnTypes.b_float, "Cycling rate discharge")
            Case 178
                SetV(ColumnTypes.b_float, "Wavelength/nm")
            Case 179
                SetV(ColumnTypes.b_float, "Fluorescence/V")
            Case 180
                SetV(ColumnTypes.b_float, "Fluorescence/%")
            Case 181
                SetV(ColumnTypes.b_float, "Transmittance/%")
            Case 182
                SetV(ColumnTypes.b_float, "CD/mdeg")
            Case 183
                SetV(ColumnTypes.b_float, "ORD/mdeg")
            Case 184
                SetV(ColumnTypes.b_float, "Aniso Vv/V")
            Case 185
                SetV(ColumnTypes.b_float, "Aniso Vh/V")
            Case 186
                SetV(ColumnTypes.b_float, "LD Vv/V")
            Case 187
                SetV(ColumnTypes.b_float, "LD Vh/V")
            Case 188
                SetV(ColumnTypes.b_float, "LD/deltaA")
            Case 189
                SetV(ColumnTypes.b_float, "Anisotropy/Aniso")
            Case 190
                SetV(ColumnTypes.b_float, "T peltier/°C")
            Case 191
                SetV(ColumnTypes.b_float, "T cuvette/°C")
            Case 192
                SetV(ColumnTypes.b_float, "Absorbance/AU")
            Case 193
                SetV(ColumnTypes.b_float, "HV/V")
            Case 194
                SetV(ColumnTypes.b_float, "Absorbance2/AU")
            Case 195
                SetV(ColumnTypes.b_float, "Absorbance/V")
            Case 196
                SetV(ColumnTypes.b_float, "If/mA")
            Case 197
                SetV(ColumnTypes.b_float, "Ic/mA")
            Case 198
                SetV(ColumnTypes.b_float, "CA/mol.L-1")
            Case 199
                SetV(ColumnTypes.b_float, "CB/mol.L-1")
            Case 200
                SetV(ColumnTypes.b_float, "CC/mol.L-1")
            Case 201
                SetV(ColumnTypes.b_float, "CD/mol.L-1")
            Case 202
                SetV(ColumnTypes.b_float, "CE/mol.L-1")
            Case 203
                SetV(ColumnTypes.b_float, "CF/mol.L-1")
            Case 204
                SetV(ColumnTypes.b_float, "CG/mol.L-1")
            Case 205
                SetV(ColumnTypes.b_float, "CH/mol.L-1")
            Case 206
                SetV(ColumnTypes.b_float, "CI/mol.L-1")
            Case 207
                SetV(ColumnTypes.b_float, "CJ/mol.L-1")
            Case 208
                ' Tags 208 to 210 are read as doubles, so each spans 8 bytes in a record.
                SetV(ColumnTypes.b_double, "shot number")
            Case 209
                SetV(ColumnTypes.b_double, "pad number")
            Case 210
                SetV(ColumnTypes.b_double, "electrode number")
            Case 211
                ' Tags 211 to 240 give E1/V to E30/V in order, so tag 210 + n gives En/V. For
                ' example, tag 225 gives E15/V. All of them are floats without members.
                SetV(ColumnTypes.b_float, "E1/V")
            Case 212
                SetV(ColumnTypes.b_float, "E2/V")
            Case 213
                SetV(ColumnTypes.b_float, "E3/V")
            Case 214
                SetV(ColumnTypes.b_float, "E4/V")
            Case 215
                SetV(ColumnTypes.b_float, "E5/V")
            Case 216
                SetV(ColumnTypes.b_float, "E6/V")
            Case 217
                SetV(ColumnTypes.b_float, "E7/V")
            Case 218
                SetV(ColumnTypes.b_float, "E8/V")
            Case 219
                SetV(ColumnTypes.b_float, "E9/V")
            Case 220
                SetV(ColumnTypes.b_float, "E10/V")
            Case 221
                SetV(ColumnTypes.b_float, "E11/V")
            Case 222
                SetV(ColumnTypes.b_float, "E12/V")
            Case 223
                SetV(ColumnTypes.b_float, "E13/V")
            Case 224
                SetV(ColumnTypes.b_float, "E14/V")
            Case 225
                SetV(ColumnTypes.b_float, "E15/V")
            Case 226
                SetV(ColumnTypes.b_float, "E16/V")
            Case 227
                SetV(ColumnTypes.b_float, "E17/V")
            Case 228
                SetV(ColumnTypes.b_float, "E18/V")
            Case 229
                SetV(ColumnTypes.b_float, "E19/V")
            Case 230
                SetV(ColumnTypes.b_float, "E20/V")
            Case 231
                SetV(ColumnTypes.b_float, "E21/V")
            Case 232
                SetV(ColumnTypes.b_float, "E22/V")
            Case 233
                SetV(ColumnTypes.b_float, "E23/V")
            Case 234
                SetV(ColumnTypes.b_float, "E24/V")
            Case 235
                SetV(ColumnTypes.b_float, "E25/V")
            Case 236
                SetV(ColumnTypes.b_float, "E26/V")
            Case 237
                SetV(ColumnTypes.b_float, "E27/V")
            Case 238
                SetV(ColumnTypes.b_float, "E28/V")
            Case 239
                SetV(ColumnTypes.b_float, "E29/V")
            Case 240
                SetV(ColumnTypes.b_float, "E30/V")
            Case 241
                ' Tags 241 to 270 give the names "|E1/V" to "|E30/V", with tag 240 + n giving the
                ' n-th entry; each is a float.
                SetV(ColumnTypes.b_float, "|E1/V")
            Case 242
                SetV(ColumnTypes.b_float, "|E2/V")
            Case 243
                SetV(ColumnTypes.b_float, "|E3/V")
            Case 244
                SetV(ColumnTypes.b_float, "|E4/V")
            Case 245
                SetV(ColumnTypes.b_float, "|E5/V")
            Case 246
                SetV(ColumnTypes.b_float, "|E6/V")
            Case 247
                SetV(ColumnTypes.b_float, "|E7/V")
            Case 248
                SetV(ColumnTypes.b_float, "|E8/V")
            Case 249
                SetV(ColumnTypes.b_float, "|E9/V")
            Case 250
                SetV(ColumnTypes.b_float, "|E10/V")
            Case 251
                SetV(ColumnTypes.b_float, "|E11/V")
            Case 252
                SetV(ColumnTypes.b_float, "|E12/V")
            Case 253
                SetV(ColumnTypes.b_float, "|E13/V")
            Case 254
                SetV(ColumnTypes.b_float, "|E14/V")
            Case 255
                SetV(ColumnTypes.b_float, "|E15/V")
            Case 256
                SetV(ColumnTypes.b_float, "|E16/V")
            Case 257
                SetV(ColumnTypes.b_float, "|E17/V")
            Case 258
                SetV(ColumnTypes.b_float, "|E18/V")
            Case 259
                SetV(ColumnTypes.b_float, "|E19/V")
            Case 260
                SetV(ColumnTypes.b_float, "|E20/V")
            Case 261
                SetV(ColumnTypes.b_float, "|E21/V")
            Case 262
                SetV(ColumnTypes.b_float, "|E22/V")
            Case 263
                SetV(ColumnTypes.b_float, "|E23/V")
            Case 264
                SetV(ColumnTypes.b_float, "|E24/V")
            Case 265
                SetV(ColumnTypes.b_float, "|E25/V")
            Case 266
                SetV(ColumnTypes.b_float, "|E26/V")
            Case 267
                SetV(ColumnTypes.b_float, "|E27/V")
            Case 268
                SetV(ColumnTypes.b_float, "|E28/V")
            Case 269
                SetV(ColumnTypes.b_float, "|E29/V")
            Case 270
                SetV(ColumnTypes.b_float, "|E30/V")
            Case 271
                ' Tags 271 to 300 give Phase(Z1)/deg to Phase(Z30)/deg in order, tag 270 + n. For
                ' example, tag 291 gives Phase(Z21)/deg, the same Name as tag 106.
                SetV(ColumnTypes.b_float, "Phase(Z1)/deg")
            Case 272
                SetV(ColumnTypes.b_float, "Phase(Z2)/deg")
            Case 273
                SetV(ColumnTypes.b_float, "Phase(Z3)/deg")
            Case 274
                SetV(ColumnTypes.b_float, "Phase(Z4)/deg")
            Case 275
                SetV(ColumnTypes.b_float, "Phase(Z5)/deg")
            Case 276
                SetV(ColumnTypes.b_float, "Phase(Z6)/deg")
            Case 277
                SetV(ColumnTypes.b_float, "Phase(Z7)/deg")
            Case 278
                SetV(ColumnTypes.b_float, "Phase(Z8)/deg")
            Case 279
                SetV(ColumnTypes.b_float, "Phase(Z9)/deg")
            Case 280
                SetV(ColumnTypes.b_float, "Phase(Z10)/deg")
            Case 281
                SetV(ColumnTypes.b_float, "Phase(Z11)/deg")
            Case 282
                SetV(ColumnTypes.b_float, "Phase(Z12)/deg")
            Case 283
                SetV(ColumnTypes.b_float, "Phase(Z13)/deg")
            Case 284
                SetV(ColumnTypes.b_float, "Phase(Z14)/deg")
            Case 285
                SetV(ColumnTypes.b_float, "Phase(Z15)/deg")
            Case 286
                SetV(ColumnTypes.b_float, "Phase(Z16)/deg")
            Case 287
                SetV(ColumnTypes.b_float, "Phase(Z17)/deg")
            Case 288
                SetV(ColumnTypes.b_float, "Phase(Z18)/deg")
            Case 289
                SetV(ColumnTypes.b_float, "Phase(Z19)/deg")
            Case 290
                SetV(ColumnTypes.b_float, "Phase(Z20)/deg")
            Case 291
                SetV(ColumnTypes.b_float, "Phase(Z21)/deg")
            Case 292
                SetV(ColumnTypes.b_float, "Phase(Z22)/deg")
            Case 293
                SetV(ColumnTypes.b_float, "Phase(Z23)/deg")
            Case 294
                SetV(ColumnTypes.b_float, "Phase(Z24)/deg")
            Case 295
                SetV(ColumnTypes.b_float, "Phase(Z25)/deg")
            Case 296
                SetV(ColumnTypes.b_float, "Phase(Z26)/deg")
            Case 297
                SetV(ColumnTypes.b_float, "Phase(Z27)/deg")
            Case 298
                SetV(ColumnTypes.b_float, "Phase(Z28)/deg")
            Case 299
                SetV(ColumnTypes.b_float, "Phase(Z29)/deg")
            Case 300
                SetV(ColumnTypes.b_float, "Phase(Z30)/deg")
            Case 301
                ' Tags 301 to 330 give |Z1|/Ohm to |Z30|/Ohm, with tag 300 + n giving index n; all
                ' are floats.
                SetV(ColumnTypes.b_float, "|Z1|/Ohm")
            Case 302
                SetV(ColumnTypes.b_float, "|Z2|/Ohm")
            Case 303
                SetV(ColumnTypes.b_float, "|Z3|/Ohm")
            Case 304
                SetV(ColumnTypes.b_float, "|Z4|/Ohm")
            Case 305
                SetV(ColumnTypes.b_float, "|Z5|/Ohm")
            Case 306
                SetV(ColumnTypes.b_float, "|Z6|/Ohm")
            Case 307
                SetV(ColumnTypes.b_float, "|Z7|/Ohm")
            Case 308
                SetV(ColumnTypes.b_float, "|Z8|/Ohm")
            Case 309
                SetV(ColumnTypes.b_float, "|Z9|/Ohm")
            Case 310
                SetV(ColumnTypes.b_float, "|Z10|/Ohm")
            Case 311
                SetV(ColumnTypes.b_float, "|Z11|/Ohm")
            Case 312
                SetV(ColumnTypes.b_float, "|Z12|/Ohm")
            Case 313
                SetV(ColumnTypes.b_float, "|Z13|/Ohm")
            Case 314
                SetV(ColumnTypes.b_float, "|Z14|/Ohm")
            Case 315
                SetV(ColumnTypes.b_float, "|Z15|/Ohm")
            Case 316
                SetV(ColumnTypes.b_float, "|Z16|/Ohm")
            Case 317
                SetV(ColumnTypes.b_float, "|Z17|/Ohm")
            Case 318
                SetV(ColumnTypes.b_float, "|Z18|/Ohm")
            Case 319
                SetV(ColumnTypes.b_float, "|Z19|/Ohm")
            Case 320
                SetV(ColumnTypes.b_float, "|Z20|/Ohm")
            Case 321
                SetV(ColumnTypes.b_float, "|Z21|/Ohm")
            Case 322
                SetV(ColumnTypes.b_float, "|Z22|/Ohm")
            Case 323
                SetV(ColumnTypes.b_float, "|Z23|/Ohm")
            Case 324
                SetV(ColumnTypes.b_float, "|Z24|/Ohm")
            Case 325
                SetV(ColumnTypes.b_float, "|Z25|/Ohm")
            Case 326
                SetV(ColumnTypes.b_float, "|Z26|/Ohm")
            Case 327
                SetV(ColumnTypes.b_float, "|Z27|/Ohm")
            Case 328
                SetV(ColumnTypes.b_float, "|Z28|/Ohm")
            Case 329
                SetV(ColumnTypes.b_float, "|Z29|/Ohm")
            Case 330
                SetV(ColumnTypes.b_float, "|Z30|/Ohm")
            Case 331
                ' Tags 331 to 360 give Re(Zn)/Ohm for n = 1 to 30, at tag 330 + n.
                SetV(ColumnTypes.b_float, "Re(Z1)/Ohm")
            Case 332
                SetV(ColumnTypes.b_float, "Re(Z2)/Ohm")
            Case 333
                SetV(ColumnTypes.b_float, "Re(Z3)/Ohm")
            Case 334
                SetV(ColumnTypes.b_float, "Re(Z4)/Ohm")
            Case 335
                SetV(ColumnTypes.b_float, "Re(Z5)/Ohm")
            Case 336
                SetV(ColumnTypes.b_float, "Re(Z6)/Ohm")
            Case 337
                SetV(ColumnTypes.b_float, "Re(Z7)/Ohm")
            Case 338
                SetV(ColumnTypes.b_float, "Re(Z8)/Ohm")
            Case 339
                SetV(ColumnTypes.b_float, "Re(Z9)/Ohm")
            Case 340
                SetV(ColumnTypes.b_float, "Re(Z10)/Ohm")
            Case 341
                SetV(ColumnTypes.b_float, "Re(Z11)/Ohm")
            Case 342
                SetV(ColumnTypes.b_float, "Re(Z12)/Ohm")
            Case 343
                SetV(ColumnTypes.b_float, "Re(Z13)/Ohm")
            Case 344
                SetV(ColumnTypes.b_float, "Re(Z14)/Ohm")
            Case 345
                SetV(ColumnTypes.b_float, "Re(Z15)/Ohm")
            Case 346
                SetV(ColumnTypes.b_float, "Re(Z16)/Ohm")
            Case 347
                SetV(ColumnTypes.b_float, "Re(Z17)/Ohm")
            Case 348
                SetV(ColumnTypes.b_float, "Re(Z18)/Ohm")
            Case 349
                SetV(ColumnTypes.b_float, "Re(Z19)/Ohm")
            Case 350
                SetV(ColumnTypes.b_float, "Re(Z20)/Ohm")
            Case 351
                SetV(ColumnTypes.b_float, "Re(Z21)/Ohm")
            Case 352
                SetV(ColumnTypes.b_float, "Re(Z22)/Ohm")
            Case 353
                SetV(ColumnTypes.b_float, "Re(Z23)/Ohm")
            Case 354
                SetV(ColumnTypes.b_float, "Re(Z24)/Ohm")
            Case 355
                SetV(ColumnTypes.b_float, "Re(Z25)/Ohm")
            Case 356
                SetV(ColumnTypes.b_float, "Re(Z26)/Ohm")
            Case 357
                SetV(ColumnTypes.b_float, "Re(Z27)/Ohm")
            Case 358
                SetV(ColumnTypes.b_float, "Re(Z28)/Ohm")
            Case 359
                SetV(ColumnTypes.b_float, "Re(Z29)/Ohm")
            Case 360
                SetV(ColumnTypes.b_float, "Re(Z30)/Ohm")
            Case 361
                ' Tags 361 to 390 give -Im(Zn)/Ohm for n = 1 to 30, at tag 360 + n.
                SetV(ColumnTypes.b_float, "-Im(Z1)/Ohm")
            Case 362
                SetV(ColumnTypes.b_float, "-Im(Z2)/Ohm")
            Case 363
                SetV(ColumnTypes.b_float, "-Im(Z3)/Ohm")
            Case 364
                SetV(ColumnTypes.b_float, "-Im(Z4)/Ohm")
            Case 365
                SetV(ColumnTypes.b_float, "-Im(Z5)/Ohm")
            Case 366
                SetV(ColumnTypes.b_float, "-Im(Z6)/Ohm")
            Case 367
                SetV(ColumnTypes.b_float, "-Im(Z7)/Ohm")
            Case 368
                SetV(ColumnTypes.b_float, "-Im(Z8)/Ohm")
            Case 369
                SetV(ColumnTypes.b_float, "-Im(Z9)/Ohm")
            Case 370
                SetV(ColumnTypes.b_float, "-Im(Z10)/Ohm")
            Case 371
                SetV(ColumnTypes.b_float, "-Im(Z11)/Ohm")
            Case 372
                SetV(ColumnTypes.b_float, "-Im(Z12)/Ohm")
            Case 373
                SetV(ColumnTypes.b_float, "-Im(Z13)/Ohm")
            Case 374
                SetV(ColumnTypes.b_float, "-Im(Z14)/Ohm")
            Case 375
                SetV(ColumnTypes.b_float, "-Im(Z15)/Ohm")
            Case 376
                SetV(ColumnTypes.b_float, "-Im(Z16)/Ohm")
            Case 377
                SetV(ColumnTypes.b_float, "-Im(Z17)/Ohm")
            Case 378
                SetV(ColumnTypes.b_float, "-Im(Z18)/Ohm")
            Case 379
                SetV(ColumnTypes.b_float, "-Im(Z19)/Ohm")
            Case 380
                SetV(ColumnTypes.b_float, "-Im(Z20)/Ohm")
            Case 381
                SetV(ColumnTypes.b_float, "-Im(Z21)/Ohm")
            Case 382
                SetV(ColumnTypes.b_float, "-Im(Z22)/Ohm")
            Case 383
                SetV(ColumnTypes.b_float, "-Im(Z23)/Ohm")
            Case 384
                SetV(ColumnTypes.b_float, "-Im(Z24)/Ohm")
            Case 385
                SetV(ColumnTypes.b_float, "-Im(Z25)/Ohm")
            Case 386
                SetV(ColumnTypes.b_float, "-Im(Z26)/Ohm")
            Case 387
                SetV(ColumnTypes.b_float, "-Im(Z27)/Ohm")
            Case 388
                SetV(ColumnTypes.b_float, "-Im(Z28)/Ohm")
            Case 389
                SetV(ColumnTypes.b_float, "-Im(Z29)/Ohm")
            Case 390
                SetV(ColumnTypes.b_float, "-Im(Z30)/Ohm")
            Case 391
                ' Tags 391 to 420 give <En>/V at tag 390 + n. This is the last of seven
                ' consecutive 30-tag float blocks, which together run from tag 211 to tag 420.
                SetV(ColumnTypes.b_float, "<E1>/V")
            Case 392
                SetV(ColumnTypes.b_float, "<E2>/V")
            Case 393
                SetV(ColumnTypes.b_float, "<E3>/V")
            Case 394
                SetV(ColumnTypes.b_float, "<E4>/V")
            Case 395
                SetV(ColumnTypes.b_float, "<E5>/V")
            Case 396
                SetV(ColumnTypes.b_float, "<E6>/V")
            Case 397
                SetV(ColumnTypes.b_float, "<E7>/V")
            Case 398
                SetV(ColumnTypes.b_float, "<E8>/V")
            Case 399
                SetV(ColumnTypes.b_float, "<E9>/V")
            Case 400
                SetV(ColumnTypes.b_float, "<E10>/V")
            Case 401
                SetV(ColumnTypes.b_float, "<E11>/V")
            Case 402
                SetV(ColumnTypes.b_float, "<E12>/V")
            Case 403
                SetV(ColumnTypes.b_float, "<E13>/V")
            Case 404
                SetV(ColumnTypes.b_float, "<E14>/V")
            Case 405
                SetV(ColumnTypes.b_float, "<E15>/V")
            Case 406
                SetV(ColumnTypes.b_float, "<E16>/V")
            Case 407
                SetV(ColumnTypes.b_float, "<E17>/V")
            Case 408
                SetV(ColumnTypes.b_float, "<E18>/V")
            Case 409
                SetV(ColumnTypes.b_float, "<E19>/V")
            Case 410
                SetV(ColumnTypes.b_float, "<E20>/V")
            Case 411
                SetV(ColumnTypes.b_float, "<E21>/V")
            Case 412
                SetV(ColumnTypes.b_float, "<E22>/V")
            Case 413
                SetV(ColumnTypes.b_float, "<E23>/V")
            Case 414
                SetV(ColumnTypes.b_float, "<E24>/V")
            Case 415
                SetV(ColumnTypes.b_float, "<E25>/V")
            Case 416
                SetV(ColumnTypes.b_float, "<E26>/V")
            Case 417
                SetV(ColumnTypes.b_float, "<E27>/V")
            Case 418
                SetV(ColumnTypes.b_float, "<E28>/V")
            Case 419
                SetV(ColumnTypes.b_float, "<E29>/V")
            Case 420
                SetV(ColumnTypes.b_float, "<E30>/V")
            Case 421
                SetV(ColumnTypes.b_float, "Phase2/deg")
            Case 422
                ' Tags 422 to 425 form the Zstack impedance group: phase, magnitude, real part and
                ' negative imaginary part. All are floats without members.
                SetV(ColumnTypes.b_float, "Phase(Zstack)/deg")
            Case 423
                SetV(ColumnTypes.b_float, "|Zstack|/Ohm")
            Case 424
                SetV(ColumnTypes.b_float, "Re(Zstack)/Ohm")
            Case 425
                SetV(ColumnTypes.b_float, "-Im(Zstack)/Ohm")
            Case 426
                SetV(ColumnTypes.b_float, "<Estack>/V")
            Case 427
                SetV(ColumnTypes.b_float, "<Istack>/mA")
            Case 428
                ' Tags 428 and 429 both yield "Potential/V" as a 4-byte float. Neither has a
                ' BiologicFields member, so only Tag tells the two columns apart.
                SetV(ColumnTypes.b_float, "Potential/V")
            Case 429
                SetV(ColumnTypes.b_float, "Potential/V")
            Case 430
                ' Tags 430 to 435 are floats and form the first run of members after tag 173, from
                ' Phase_we_ce to dQ_C.
                SetV(ColumnTypes.b_float, "Phase(Zwe-ce)/deg")
            Case 431
                SetV(ColumnTypes.b_float, "|Zwe-ce|/Ohm")
            Case 432
                SetV(ColumnTypes.b_float, "Re(Zwe-ce)/Ohm")
            Case 433
                SetV(ColumnTypes.b_float, "-Im(Zwe-ce)/Ohm")
            Case 434
                SetV(ColumnTypes.b_float, "(Q-Qo)/C")
            Case 435
                SetV(ColumnTypes.b_float, "dQ/C")
            Case 436
                SetV(ColumnTypes.b_float, "Ece dc/V")
            Case 437
                ' Tags 437 to 440 are doubles. Only tag 438, "step time/s", has a member, time_s,
                ' which is a different member from tag 4's time.
                SetV(ColumnTypes.b_double, "cycle time/s")
            Case 438
                SetV(ColumnTypes.b_double, "step time/s")
            Case 439
                SetV(ColumnTypes.b_double, "charge time/s")
            Case 440
                SetV(ColumnTypes.b_double, "discharge time/s")
            Case 441
                ' "<Ece>/V" appears again at tag 471 with the same float type. Only tag 471 has a
                ' member, Ece_new, so tag 441 reads InvalidField.
                SetV(ColumnTypes.b_float, "<Ece>/V")
            Case 442
                SetV(ColumnTypes.b_float, "d(Q-Qo)/dE/mA.h/V")
            Case 443
                SetV(ColumnTypes.b_double, "Capacity/mA.h")
            Case 444
                SetV(ColumnTypes.b_float, "control disk/V")
            Case 445
                SetV(ColumnTypes.b_float, "control disk/mA")
            Case 446
                SetV(ColumnTypes.b_float, "Edisk/V")
            Case 447
                SetV(ColumnTypes.b_float, "Ecedisk=Ecering/V")
            Case 448
                SetV(ColumnTypes.b_float, "Idisk/mA")
            Case 449
                ' The charge columns 449, 450 and 455 are doubles, while the surrounding disk and
                ' ring columns from 444 to 459 are floats (tag 451 is also a double). A record
                ' mixing them therefore does not have a uniform 4-byte stride.
                SetV(ColumnTypes.b_double, "dQdisk/C")
            Case 450
                SetV(ColumnTypes.b_double, "(Q-Qo)disk/C")
            Case 451
                ' This is the second "cycle number" column, an 8-byte double like tag 24 but with
                ' no member. BiologicField reads InvalidField here and cycle_number for tag 24.
                SetV(ColumnTypes.b_double, "cycle number")
            Case 452
                SetV(ColumnTypes.b_float, "control ring/V")
            Case 453
                SetV(ColumnTypes.b_float, "Ering/V")
            Case 454
                SetV(ColumnTypes.b_float, "Iring/mA")
            Case 455
                SetV(ColumnTypes.b_double, "(Q-Qo)ring/C")
            Case 456
                SetV(ColumnTypes.b_float, "Pdisk/W")
            Case 457
                SetV(ColumnTypes.b_float, "Pring/W")
            Case 458
                SetV(ColumnTypes.b_float, "Edisk-Ece/V")
            Case 459
                SetV(ColumnTypes.b_float, "Ering-Ece/V")
            Case 460
                SetV(ColumnTypes.b_double, "<time>/s")
            Case 461
                SetV(ColumnTypes.b_float, "<EweX>/V")
            Case 462
                SetV(ColumnTypes.b_float, "Temperature/°C")
            Case 463
                ' Tag 463 is the highest-numbered flag in the table, so it reports FieldSize 0. It
                ' has no member.
                SetV(ColumnTypes.b_flag, "Ramp upwards")
            Case 464
                SetV(ColumnTypes.b_double, "Time/us")
            Case 465
                ' Tags 465 and 466 are two bytes each, like tag 39, but neither has a
                ' BiologicFields member.
                SetV(ColumnTypes.b_uint16, "I Range disk")
            Case 466
                SetV(ColumnTypes.b_uint16, "I Range ring")
            Case 467
                ' This double maps to member Q_charge_discharge, value 467.
                SetV(ColumnTypes.b_double, "Q charge/discharge/mA.h")
            ' Tags 468 and 469 are the only built-in four-byte integer columns. Unlisted tags
            ' without a custom entry are given the same type.
            Case 468
                ' half cycle maps to member half_cycle. Together with z cycle at tag 469, a record
                ' of time/s (8), half cycle (4), z cycle (4) and Ns (2) spans 8 + 4 + 4 + 2 = 18
                ' bytes.
                SetV(ColumnTypes.b_uint32, "half cycle")
            Case 469
                SetV(ColumnTypes.b_uint32, "z cycle")
            Case 470
                ' It/mA is a double, spanning 8 bytes, and has no member.
                SetV(ColumnTypes.b_double, "It/mA")
            Case 471
                SetV(ColumnTypes.b_float, "<Ece>/V")
            Case 472
                SetV(ColumnTypes.b_float, "Vcorr/mm/yr")
            Case 473
                SetV(ColumnTypes.b_float, "THD Ewe/%")
            Case 474
                SetV(ColumnTypes.b_float, "THD I/%")
            Case 475
                SetV(ColumnTypes.b_float, "THD Ece/%")
            Case 476
                SetV(ColumnTypes.b_float, "NSD Ewe/%")
            Case 477
                SetV(ColumnTypes.b_float, "NSD I/%")
            Case 478
                SetV(ColumnTypes.b_float, "NSD Ece/%")
            Case 479
                SetV(ColumnTypes.b_float, "NSR Ewe/%")
            Case 480
                SetV(ColumnTypes.b_float, "NSR I/%")
            Case 481
                SetV(ColumnTypes.b_float, "NSR Ece/%")
            ' Tags 482 to 485 are not listed and fall through to the custom tags.
            Case 486
                SetV(ColumnTypes.b_float, "|Ewe h2|/V")
            Case 487
                SetV(ColumnTypes.b_float, "|Ewe h3|/V")
            Case 488
                SetV(ColumnTypes.b_float, "|Ewe h4|/V")
            Case 489
                SetV(ColumnTypes.b_float, "|Ewe h5|/V")
            Case 490
                SetV(ColumnTypes.b_float, "|Ewe h6|/V")
            Case 491
                SetV(ColumnTypes.b_float, "|Ewe h7|/V")
            Case 492
                SetV(ColumnTypes.b_float, "|I h2|/A")
            Case 493
                SetV(ColumnTypes.b_float, "|I h3|/A")
            Case 494
                SetV(ColumnTypes.b_float, "|I h4|/A")
            Case 495
                SetV(ColumnTypes.b_float, "|I h5|/A")
            Case 496
                SetV(ColumnTypes.b_float, "|I h6|/A")
            Case 497
                SetV(ColumnTypes.b_float, "|I h7|/A")
            Case 498
                SetV(ColumnTypes.b_float, "|Ece h2|/V")
            Case 499
                SetV(ColumnTypes.b_float, "|Ece h3|/V")
            Case 500
                SetV(ColumnTypes.b_float, "|Ece h4|/V")
            Case 501
                SetV(ColumnTypes.b_float, "|Ece h5|/V")
            Case 502
                SetV(ColumnTypes.b_float, "|Ece h6|/V")
            Case 503
                SetV(ColumnTypes.b_float, "|Ece h7|/V")
            Case 504
                SetV(ColumnTypes.b_float, "Rac/Ohm")
            Case 505
                SetV(ColumnTypes.b_float, "Rdc/Ohm")
            Case 506
                ' Tags 506 and 507 map to members TCU_control and TCU_meas. Tag 507's stored name
                ' keeps the space before the slash, exactly as written.
                SetV(ColumnTypes.b_float, "TCU control/°C")
            Case 507
                SetV(ColumnTypes.b_float, "TCU meas. /°C")
            ' Tags 508 and 509 are not listed and fall through to the custom tags.
            Case 510
                SetV(ColumnTypes.b_float, "LTime/s")
            Case 511
                ' Tags 511 to 532 are floats without members. They come in groups of four (real
                ' part, imaginary part, magnitude and phase) for C, M, Permittivity, Conductivity
                ' and Resistivity, followed by two single columns.
                SetV(ColumnTypes.b_float, "Re(C)/nF")
            Case 512
                SetV(ColumnTypes.b_float, "Im(C)/nF")
            Case 513
                SetV(ColumnTypes.b_float, "|C|/nF")
            Case 514
                SetV(ColumnTypes.b_float, "Phase(C)/deg")
            Case 515
                SetV(ColumnTypes.b_float, "Re(M)")
            Case 516
                SetV(ColumnTypes.b_float, "Im(M)")
            Case 517
                SetV(ColumnTypes.b_float, "|M|")
            Case 518
                SetV(ColumnTypes.b_float, "Phase(M)/deg")
            Case 519
                SetV(ColumnTypes.b_float, "Re(Permittivity)")
            Case 520
                SetV(ColumnTypes.b_float, "Im(Permittivity)")
            Case 521
                SetV(ColumnTypes.b_float, "|Permittivity|")
            Case 522
                SetV(ColumnTypes.b_float, "Phase(Permittivity)/deg")
            Case 523
                SetV(ColumnTypes.b_float, "Re(Conductivity)/mS/cm")
            Case 524
                SetV(ColumnTypes.b_float, "Im(Conductivity)/mS/cm")
            Case 525
                SetV(ColumnTypes.b_float, "|Conductivity|/mS/cm")
            Case 526
                SetV(ColumnTypes.b_float, "Phase(Conductivity)/deg")
            Case 527
                SetV(ColumnTypes.b_float, "Re(Resistivity)/Ohm.cm")
            Case 528
                SetV(ColumnTypes.b_float, "Im(Resistivity)/Ohm.cm")
            Case 529
                SetV(ColumnTypes.b_float, "|Resistivity|/Ohm.cm")
            Case 530
                SetV(ColumnTypes.b_float, "Phase(Resistivity)/deg")
            Case 531
                SetV(ColumnTypes.b_float, "Tan(Delta)")
            Case 532
                SetV(ColumnTypes.b_float, "Loss Angle(Delta)/deg")
            Case 533
                ' The names for tags 533 and 534 carry two spaces before the slash. Any comparison
                ' by exact Name must reproduce that spacing.
                SetV(ColumnTypes.b_float, "TCU base  /°C")
            Case 534
                SetV(ColumnTypes.b_float, "TCU cell  /°C")
            Case 535
                SetV(ColumnTypes.b_float, "TCU sample/°C")
            Case 536
                ' Tags 536 to 543 give initial and final values and min and max values as floats.
                ' None of them has a member.
                SetV(ColumnTypes.b_float, "Ewe initial/V")
            Case 537
                SetV(ColumnTypes.b_float, "Ewe final/V")
            Case 538
                SetV(ColumnTypes.b_float, "I initial/mA")
            Case 539
                SetV(ColumnTypes.b_float, "I final/mA")
            Case 540
                SetV(ColumnTypes.b_float, "P min/W")
            Case 541
                SetV(ColumnTypes.b_float, "P max/W")
            Case 542
                SetV(ColumnTypes.b_float, "T min/°C")
            Case 543
                SetV(ColumnTypes.b_float, "T max/°C")
            Case 544
                ' Tags 544 to 591 are eight runs of six tags (h2 to h7). The runs are Phase(Zwe)
                ' and then Phase(Zce), followed by magnitude, real part and negative imaginary
                ' part first for Zwe and then for Zce. All are floats.
                SetV(ColumnTypes.b_float, "Phase(Zwe h2)/deg")
            Case 545
                SetV(ColumnTypes.b_float, "Phase(Zwe h3)/deg")
            Case 546
                SetV(ColumnTypes.b_float, "Phase(Zwe h4)/deg")
            Case 547
                SetV(ColumnTypes.b_float, "Phase(Zwe h5)/deg")
            Case 548
                SetV(ColumnTypes.b_float, "Phase(Zwe h6)/deg")
            Case 549
                SetV(ColumnTypes.b_float, "Phase(Zwe h7)/deg")
            Case 550
                SetV(ColumnTypes.b_float, "Phase(Zce h2)/deg")
            Case 551
                SetV(ColumnTypes.b_float, "Phase(Zce h3)/deg")
            Case 552
                SetV(ColumnTypes.b_float, "Phase(Zce h4)/deg")
            Case 553
                SetV(ColumnTypes.b_float, "Phase(Zce h5)/deg")
            Case 554
                SetV(ColumnTypes.b_float, "Phase(Zce h6)/deg")
            Case 555
                SetV(ColumnTypes.b_float, "Phase(Zce h7)/deg")
            Case 556
                SetV(ColumnTypes.b_float, "|Zwe h2|/Ohm")
            Case 557
                SetV(ColumnTypes.b_float, "|Zwe h3|/Ohm")
            Case 558
                SetV(ColumnTypes.b_float, "|Zwe h4|/Ohm")
            Case 559
                SetV(ColumnTypes.b_float, "|Zwe h5|/Ohm")
            Case 560
                SetV(ColumnTypes.b_float, "|Zwe h6|/Ohm")
            Case 561
                SetV(ColumnTypes.b_float, "|Zwe h7|/Ohm")
            Case 562
                SetV(ColumnTypes.b_float, "Re(Zwe h2)/Ohm")
            Case 563
                SetV(ColumnTypes.b_float, "Re(Zwe h3)/Ohm")
            Case 564
                SetV(ColumnTypes.b_float, "Re(Zwe h4)/Ohm")
            Case 565
                SetV(ColumnTypes.b_float, "Re(Zwe h5)/Ohm")
            Case 566
                SetV(ColumnTypes.b_float, "Re(Zwe h6)/Ohm")
            Case 567
                SetV(ColumnTypes.b_float, "Re(Zwe h7)/Ohm")
            Case 568
                SetV(ColumnTypes.b_float, "-Im(Zwe h2)/Ohm")
            Case 569
                SetV(ColumnTypes.b_float, "-Im(Zwe h3)/Ohm")
            Case 570
                SetV(ColumnTypes.b_float, "-Im(Zwe h4)/Ohm")
            Case 571
                SetV(ColumnTypes.b_float, "-Im(Zwe h5)/Ohm")
            Case 572
                SetV(ColumnTypes.b_float, "-Im(Zwe h6)/Ohm")
            Case 573
                SetV(ColumnTypes.b_float, "-Im(Zwe h7)/Ohm")
            Case 574
                SetV(ColumnTypes.b_float, "|Zce h2|/Ohm")
            Case 575
                SetV(ColumnTypes.b_float, "|Zce h3|/Ohm")
            Case 576
                SetV(ColumnTypes.b_float, "|Zce h4|/Ohm")
            Case 577
                SetV(ColumnTypes.b_float, "|Zce h5|/Ohm")
            Case 578
                SetV(ColumnTypes.b_float, "|Zce h6|/Ohm")
            Case 579
                SetV(ColumnTypes.b_float, "|Zce h7|/Ohm")
            Case 580
                SetV(ColumnTypes.b_float, "Re(Zce h2)/Ohm")
            Case 581
                SetV(ColumnTypes.b_float, "Re(Zce h3)/Ohm")
            Case 582
                SetV(ColumnTypes.b_float, "Re(Zce h4)/Ohm")
            Case 583
                SetV(ColumnTypes.b_float, "Re(Zce h5)/Ohm")
            Case 584
                SetV(ColumnTypes.b_float, "Re(Zce h6)/Ohm")
            Case 585
                SetV(ColumnTypes.b_float, "Re(Zce h7)/Ohm")
            Case 586
                SetV(ColumnTypes.b_float, "-Im(Zce h2)/Ohm")
            Case 587
                SetV(ColumnTypes.b_float, "-Im(Zce h3)/Ohm")
            Case 588
                SetV(ColumnTypes.b_float, "-Im(Zce h4)/Ohm")
            Case 589
                SetV(ColumnTypes.b_float, "-Im(Zce h5)/Ohm")
            Case 590
                SetV(ColumnTypes.b_float, "-Im(Zce h6)/Ohm")
            Case 591
                SetV(ColumnTypes.b_float, "-Im(Zce h7)/Ohm")
            Case 592
                ' Tags 592 to 771 cover |En hk|/V for n = 1 to 30 and k = 2 to 7, with tag = 592 +
                ' 6(n-1) + (k-2). For example, n = 10 and k = 4 give 592 + 54 + 2 = 648, which is
                ' |E10 h4|/V.
                SetV(ColumnTypes.b_float, "|E1 h2|/V")
            Case 593
                SetV(ColumnTypes.b_float, "|E1 h3|/V")
            Case 594
                SetV(ColumnTypes.b_float, "|E1 h4|/V")
            Case 595
                SetV(ColumnTypes.b_float, "|E1 h5|/V")
            Case 596
                SetV(ColumnTypes.b_float, "|E1 h6|/V")
            Case 597
                SetV(ColumnTypes.b_float, "|E1 h7|/V")
            Case 598
                SetV(ColumnTypes.b_float, "|E2 h2|/V")
            Case 599
                SetV(ColumnTypes.b_float, "|E2 h3|/V")
            Case 600
                SetV(ColumnTypes.b_float, "|E2 h4|/V")
            Case 601
                SetV(ColumnTypes.b_float, "|E2 h5|/V")
            Case 602
                SetV(ColumnTypes.b_float, "|E2 h6|/V")
            Case 603
                SetV(ColumnTypes.b_float, "|E2 h7|/V")
            Case 604
                SetV(ColumnTypes.b_float, "|E3 h2|/V")
            Case 605
                SetV(ColumnTypes.b_float, "|E3 h3|/V")
            Case 606
                SetV(ColumnTypes.b_float, "|E3 h4|/V")
            Case 607
                SetV(ColumnTypes.b_float, "|E3 h5|/V")
            Case 608
                SetV(ColumnTypes.b_float, "|E3 h6|/V")
            Case 609
                SetV(ColumnTypes.b_float, "|E3 h7|/V")
            Case 610
                SetV(ColumnTypes.b_float, "|E4 h2|/V")
            Case 611
                SetV(ColumnTypes.b_float, "|E4 h3|/V")
            Case 612
                SetV(ColumnTypes.b_float, "|E4 h4|/V")
            Case 613
                SetV(ColumnTypes.b_float, "|E4 h5|/V")
            Case 614
                SetV(ColumnTypes.b_float, "|E4 h6|/V")
            Case 615
                SetV(ColumnTypes.b_float, "|E4 h7|/V")
            Case 616
                SetV(ColumnTypes.b_float, "|E5 h2|/V")
            Case 617
                SetV(ColumnTypes.b_float, "|E5 h3|/V")
            Case 618
                SetV(ColumnTypes.b_float, "|E5 h4|/V")
            Case 619
                SetV(ColumnTypes.b_float, "|E5 h5|/V")
            Case 620
                SetV(ColumnTypes.b_float, "|E5 h6|/V")
            Case 621
                SetV(ColumnTypes.b_float, "|E5 h7|/V")
            Case 622
                SetV(ColumnTypes.b_float, "|E6 h2|/V")
            Case 623
                SetV(ColumnTypes.b_float, "|E6 h3|/V")
            Case 624
                SetV(ColumnTypes.b_float, "|E6 h4|/V")
            Case 625
                SetV(ColumnTypes.b_float, "|E6 h5|/V")
            Case 626
                SetV(ColumnTypes.b_float, "|E6 h6|/V")
            Case 627
                SetV(ColumnTypes.b_float, "|E6 h7|/V")
            Case 628
                SetV(ColumnTypes.b_float, "|E7 h2|/V")
            Case 629
                SetV(ColumnTypes.b_float, "|E7 h3|/V")
            Case 630
                SetV(ColumnTypes.b_float, "|E7 h4|/V")
            Case 631
                SetV(ColumnTypes.b_float, "|E7 h5|/V")
            Case 632
                SetV(ColumnTypes.b_float, "|E7 h6|/V")
            Case 633
                SetV(ColumnTypes.b_float, "|E7 h7|/V")
            Case 634
                SetV(ColumnTypes.b_float, "|E8 h2|/V")
            Case 635
                SetV(ColumnTypes.b_float, "|E8 h3|/V")
            Case 636
                SetV(ColumnTypes.b_float, "|E8 h4|/V")
            Case 637
                SetV(ColumnTypes.b_float, "|E8 h5|/V")
            Case 638
                SetV(ColumnTypes.b_float, "|E8 h6|/V")
            Case 639
                SetV(ColumnTypes.b_float, "|E8 h7|/V")
            Case 640
                SetV(ColumnTypes.b_float, "|E9 h2|/V")
            Case 641
                SetV(ColumnTypes.b_float, "|E9 h3|/V")
            Case 642
                SetV(ColumnTypes.b_float, "|E9 h4|/V")
            Case 643
                SetV(ColumnTypes.b_float, "|E9 h5|/V")
            Case 644
                SetV(ColumnTypes.b_float, "|E9 h6|/V")
            Case 645
                SetV(ColumnTypes.b_float, "|E9 h7|/V")
            Case 646
                SetV(ColumnTypes.b_float, "|E10 h2|/V")
            Case 647
                SetV(ColumnTypes.b_float, "|E10 h3|/V")
            Case 648
                SetV(ColumnTypes.b_float, "|E10 h4|/V")
            Case 649
                SetV(ColumnTypes.b_float, "|E10 h5|/V")
            Case 650
                SetV(ColumnTypes.b_float, "|E10 h6|/V")
            Case 651
                SetV(ColumnTypes.b_float, "|E10 h7|/V")
            Case 652
                SetV(ColumnTypes.b_float, "|E11 h2|/V")
            Case 653
                SetV(ColumnTypes.b_float, "|E11 h3|/V")
            Case 654
                SetV(ColumnTypes.b_float, "|E11 h4|/V")
            Case 655
                SetV(ColumnTypes.b_float, "|E11 h5|/V")
            Case 656
                SetV(ColumnTypes.b_float, "|E11 h6|/V")
            Case 657
                SetV(ColumnTypes.b_float, "|E11 h7|/V")
            Case 658
                SetV(ColumnTypes.b_float, "|E12 h2|/V")
            Case 659
                SetV(ColumnTypes.b_float, "|E12 h3|/V")
            Case 660
                SetV(ColumnTypes.b_float, "|E12 h4|/V")
            Case 661
                SetV(ColumnTypes.b_float, "|E12 h5|/V")
            Case 662
                SetV(ColumnTypes.b_float, "|E12 h6|/V")
            Case 663
                SetV(ColumnTypes.b_float, "|E12 h7|/V")
            Case 664
                SetV(ColumnTypes.b_float, "|E13 h2|/V")
            Case 665
                SetV(ColumnTypes.b_float, "|E13 h3|/V")
            Case 666
                SetV(ColumnTypes.b_float, "|E13 h4|/V")
            Case 667
                SetV(ColumnTypes.b_float, "|E13 h5|/V")
            Case 668
                SetV(ColumnTypes.b_float, "|E13 h6|/V")
            Case 669
                SetV(ColumnTypes.b_float, "|E13 h7|/V")
            Case 670
                SetV(ColumnTypes.b_float, "|E14 h2|/V")
            Case 671
                SetV(ColumnTypes.b_float, "|E14 h3|/V")
            Case 672
                SetV(ColumnTypes.b_float, "|E14 h4|/V")
            Case 673
                SetV(ColumnTypes.b_float, "|E14 h5|/V")
            Case 674
                SetV(ColumnTypes.b_float, "|E14 h6|/V")
            Case 675
                SetV(ColumnTypes.b_float, "|E14 h7|/V")
            Case 676
                SetV(ColumnTypes.b_float, "|E15 h2|/V")
            Case 677
                SetV(ColumnTypes.b_float, "|E15 h3|/V")
            Case 678
                SetV(ColumnTypes.b_float, "|E15 h4|/V")
            Case 679
                SetV(ColumnTypes.b_float, "|E15 h5|/V")
            Case 680
                SetV(ColumnTypes.b_float, "|E15 h6|/V")
            Case 681
                SetV(ColumnTypes.b_float, "|E15 h7|/V")
            Case 682
                SetV(ColumnTypes.b_float, "|E16 h2|/V")
            Case 683
                SetV(ColumnTypes.b_float, "|E16 h3|/V")
            Case 684
                SetV(ColumnTypes.b_float, "|E16 h4|/V")
            Case 685
                SetV(ColumnTypes.b_float, "|E16 h5|/V")
            Case 686
                SetV(ColumnTypes.b_float, "|E16 h6|/V")
            Case 687
                SetV(ColumnTypes.b_float, "|E16 h7|/V")
            Case 688
                SetV(ColumnTypes.b_float, "|E17 h2|/V")
            Case 689
                SetV(ColumnTypes.b_float, "|E17 h3|/V")
            Case 690
                SetV(ColumnTypes.b_float, "|E17 h4|/V")
            Case 691
                SetV(ColumnTypes.b_float, "|E17 h5|/V")
            Case 692
                SetV(ColumnTypes.b_float, "|E17 h6|/V")
            Case 693
                SetV(ColumnTypes.b_float, "|E17 h7|/V")
            Case 694
                SetV(ColumnTypes.b_float, "|E18 h2|/V")
            Case 695
                SetV(ColumnTypes.b_float, "|E18 h3|/V")
            Case 696
                SetV(ColumnTypes.b_float, "|E18 h4|/V")
            Case 697
                SetV(ColumnTypes.b_float, "|E18 h5|/V")
            Case 698
                SetV(ColumnTypes.b_float, "|E18 h6|/V")
            Case 699
                SetV(ColumnTypes.b_float, "|E18 h7|/V")
            Case 700
                SetV(ColumnTypes.b_float, "|E19 h2|/V")
            Case 701
                SetV(ColumnTypes.b_float, "|E19 h3|/V")
            Case 702
                SetV(ColumnTypes.b_float, "|E19 h4|/V")
            Case 703
                SetV(ColumnTypes.b_float, "|E19 h5|/V")
            Case 704
                SetV(ColumnTypes.b_float, "|E19 h6|/V")
            Case 705
                SetV(ColumnTypes.b_float, "|E19 h7|/V")
            Case 706
                SetV(ColumnTypes.b_float, "|E20 h2|/V")
            Case 707
                SetV(ColumnTypes.b_float, "|E20 h3|/V")
            Case 708
                SetV(ColumnTypes.b_float, "|E20 h4|/V")
            Case 709
                SetV(ColumnTypes.b_float, "|E20 h5|/V")
            Case 710
                SetV(ColumnTypes.b_float, "|E20 h6|/V")
            Case 711
                SetV(ColumnTypes.b_float, "|E20 h7|/V")
            Case 712
                SetV(ColumnTypes.b_float, "|E21 h2|/V")
            Case 713
                SetV(ColumnTypes.b_float, "|E21 h3|/V")
            Case 714
                SetV(ColumnTypes.b_float, "|E21 h4|/V")
            Case 715
                SetV(ColumnTypes.b_float, "|E21 h5|/V")
            Case 716
                SetV(ColumnTypes.b_float, "|E21 h6|/V")
            Case 717
                SetV(ColumnTypes.b_float, "|E21 h7|/V")
            Case 718
                SetV(ColumnTypes.b_float, "|E22 h2|/V")
            Case 719
                SetV(ColumnTypes.b_float, "|E22 h3|/V")
            Case 720
                SetV(ColumnTypes.b_float, "|E22 h4|/V")
            Case 721
                SetV(ColumnTypes.b_float, "|E22 h5|/V")
            Case 722
                SetV(ColumnTypes.b_float, "|E22 h6|/V")
            Case 723
                SetV(ColumnTypes.b_float, "|E22 h7|/V")
            Case 724
                SetV(ColumnTypes.b_float, "|E23 h2|/V")
            Case 725
                SetV(ColumnTypes.b_float, "|E23 h3|/V")
            Case 726
                SetV(ColumnTypes.b_float, "|E23 h4|/V")
            Case 727
                SetV(ColumnTypes.b_float, "|E23 h5|/V")
            Case 728
                SetV(ColumnTypes.b_float, "|E23 h6|/V")
            Case 729
                SetV(ColumnTypes.b_float, "|E23 h7|/V")
            Case 730
                SetV(ColumnTypes.b_float, "|E24 h2|/V")
            Case 731
                SetV(ColumnTypes.b_float, "|E24 h3|/V")
            Case 732
                SetV(ColumnTypes.b_float, "|E24 h4|/V")
            Case 733
                SetV(ColumnTypes.b_float, "|E24 h5|/V")
            Case 734
                SetV(ColumnTypes.b_float, "|E24 h6|/V")
            Case 735
                SetV(ColumnTypes.b_float, "|E24 h7|/V")
            Case 736
                SetV(ColumnTypes.b_float, "|E25 h2|/V")
            Case 737
                SetV(ColumnTypes.b_float, "|E25 h3|/V")
            Case 738
                SetV(ColumnTypes.b_float, "|E25 h4|/V")
            Case 739
                SetV(ColumnTypes.b_float, "|E25 h5|/V")
            Case 740
                SetV(ColumnTypes.b_float, "|E25 h6|/V")
            Case 741
                SetV(ColumnTypes.b_float, "|E25 h7|/V")
            Case 742
                SetV(ColumnTypes.b_float, "|E26 h2|/V")
            Case 743
                SetV(ColumnTypes.b_float, "|E26 h3|/V")
            Case 744
                SetV(ColumnTypes.b_float, "|E26 h4|/V")
            Case 745
                SetV(ColumnTypes.b_float, "|E26 h5|/V")
            Case 746
                SetV(ColumnTypes.b_float, "|E26 h6|/V")
            Case 747
                SetV(ColumnTypes.b_float, "|E26 h7|/V")
            Case 748
                SetV(ColumnTypes.b_float, "|E27 h2|/V")
            Case 749
                SetV(ColumnTypes.b_float, "|E27 h3|/V")
            Case 750
                SetV(ColumnTypes.b_float, "|E27 h4|/V")
            Case 751
                SetV(ColumnTypes.b_float, "|E27 h5|/V")
            Case 752
                SetV(ColumnTypes.b_float, "|E27 h6|/V")
            Case 753
                SetV(ColumnTypes.b_float, "|E27 h7|/V")
            Case 754
                SetV(ColumnTypes.b_float, "|E28 h2|/V")
            Case 755
                SetV(ColumnTypes.b_float, "|E28 h3|/V")
            Case 756
                SetV(ColumnTypes.b_float, "|E28 h4|/V")
            Case 757
                SetV(ColumnTypes.b_float, "|E28 h5|/V")
            Case 758
                SetV(ColumnTypes.b_float, "|E28 h6|/V")
            Case 759
                SetV(ColumnTypes.b_float, "|E28 h7|/V")
            Case 760
                SetV(ColumnTypes.b_float, "|E29 h2|/V")
            Case 761
                SetV(ColumnTypes.b_float, "|E29 h3|/V")
            Case 762
                SetV(ColumnTypes.b_float, "|E29 h4|/V")
            Case 763
                SetV(ColumnTypes.b_float, "|E29 h5|/V")
            Case 764
                SetV(ColumnTypes.b_float, "|E29 h6|/V")
            Case 765
                SetV(ColumnTypes.b_float, "|E29 h7|/V")
            Case 766
                SetV(ColumnTypes.b_float, "|E30 h2|/V")
            Case 767
                SetV(ColumnTypes.b_float, "|E30 h3|/V")
            Case 768
                SetV(ColumnTypes.b_float, "|E30 h4|/V")
            Case 769
                SetV(ColumnTypes.b_float, "|E30 h5|/V")
            Case 770
                SetV(ColumnTypes.b_float, "|E30 h6|/V")
            Case 771
                SetV(ColumnTypes.b_float, "|E30 h7|/V")
            Case 772
                ' Tags 772 to 801 give THD En/% at tag 771 + n. For example, tag 786 is THD E15/%.
                SetV(ColumnTypes.b_float, "THD E1/%")
            Case 773
                SetV(ColumnTypes.b_float, "THD E2/%")
            Case 774
                SetV(ColumnTypes.b_float, "THD E3/%")
            Case 775
                SetV(ColumnTypes.b_float, "THD E4/%")
            Case 776
                SetV(ColumnTypes.b_float, "THD E5/%")
            Case 777
                SetV(ColumnTypes.b_float, "THD E6/%")
            Case 778
                SetV(ColumnTypes.b_float, "THD E7/%")
            Case 779
                SetV(ColumnTypes.b_float, "THD E8/%")
            Case 780
                SetV(ColumnTypes.b_float, "THD E9/%")
            Case 781
                SetV(ColumnTypes.b_float, "THD E10/%")
            Case 782
                SetV(ColumnTypes.b_float, "THD E11/%")
            Case 783
                SetV(ColumnTypes.b_float, "THD E12/%")
            Case 784
                SetV(ColumnTypes.b_float, "THD E13/%")
            Case 785
                SetV(ColumnTypes.b_float, "THD E14/%")
            Case 786
                SetV(ColumnTypes.b_float, "THD E15/%")
            Case 787
                SetV(ColumnTypes.b_float, "THD E16/%")
            Case 788
                SetV(ColumnTypes.b_float, "THD E17/%")
            Case 789
                SetV(ColumnTypes.b_float, "THD E18/%")
            Case 790
                SetV(ColumnTypes.b_float, "THD E19/%")
            Case 791
                SetV(ColumnTypes.b_float, "THD E20/%")
            Case 792
                SetV(ColumnTypes.b_float, "THD E21/%")
            Case 793
                SetV(ColumnTypes.b_float, "THD E22/%")
            Case 794
                SetV(ColumnTypes.b_float, "THD E23/%")
            Case 795
                SetV(ColumnTypes.b_float, "THD E24/%")
            Case 796
                SetV(ColumnTypes.b_float, "THD E25/%")
            Case 797
                SetV(ColumnTypes.b_float, "THD E26/%")
            Case 798
                SetV(ColumnTypes.b_float, "THD E27/%")
            Case 799
                SetV(ColumnTypes.b_float, "THD E28/%")
            Case 800
                SetV(ColumnTypes.b_float, "THD E29/%")
            Case 801
                SetV(ColumnTypes.b_float, "THD E30/%")
            Case 802
                ' Tags 802 to 831 give NSD En/% at tag 801 + n, running from E1 to E30.
                SetV(ColumnTypes.b_float, "NSD E1/%")
            Case 803
                SetV(ColumnTypes.b_float, "NSD E2/%")
            Case 804
                SetV(ColumnTypes.b_float, "NSD E3/%")
            Case 805
                SetV(ColumnTypes.b_float, "NSD E4/%")
            Case 806
                SetV(ColumnTypes.b_float, "NSD E5/%")
            Case 807
                SetV(ColumnTypes.b_float, "NSD E6/%")
            Case 808
                SetV(ColumnTypes.b_float, "NSD E7/%")
            Case 809
                SetV(ColumnTypes.b_float, "NSD E8/%")
            Case 810
                SetV(ColumnTypes.b_float, "NSD E9/%")
            Case 811
                SetV(ColumnTypes.b_float, "NSD E10/%")
            Case 812
                SetV(ColumnTypes.b_float, "NSD E11/%")
            Case 813
                SetV(ColumnTypes.b_float, "NSD E12/%")
            Case 814
                SetV(ColumnTypes.b_float, "NSD E13/%")
            Case 815
                SetV(ColumnTypes.b_float, "NSD E14/%")
            Case 816
                SetV(ColumnTypes.b_float, "NSD E15/%")
            Case 817
                SetV(ColumnTypes.b_float, "NSD E16/%")
            Case 818
                SetV(ColumnTypes.b_float, "NSD E17/%")
            Case 819
                SetV(ColumnTypes.b_float, "NSD E18/%")
            Case 820
                SetV(ColumnTypes.b_float, "NSD E19/%")
            Case 821
                SetV(ColumnTypes.b_float, "NSD E20/%")
            Case 822
                SetV(ColumnTypes.b_float, "NSD E21/%")
            Case 823
                SetV(ColumnTypes.b_float, "NSD E22/%")
            Case 824
                SetV(ColumnTypes.b_float, "NSD E23/%")
            Case 825
                SetV(ColumnTypes.b_float, "NSD E24/%")
            Case 826
                SetV(ColumnTypes.b_float, "NSD E25/%")
            Case 827
                SetV(ColumnTypes.b_float, "NSD E26/%")
            Case 828
                SetV(ColumnTypes.b_float, "NSD E27/%")
            Case 829
                SetV(ColumnTypes.b_float, "NSD E28/%")
            Case 830
                SetV(ColumnTypes.b_float, "NSD E29/%")
            Case 831
                SetV(ColumnTypes.b_float, "NSD E30/%")
            Case 832
                ' Tags 832 to 861 give NSR En/% at tag 831 + n, ending at tag 861 with E30.
                SetV(ColumnTypes.b_float, "NSR E1/%")
            Case 833
                SetV(ColumnTypes.b_float, "NSR E2/%")
            Case 834
                SetV(ColumnTypes.b_float, "NSR E3/%")
            Case 835
                SetV(ColumnTypes.b_float, "NSR E4/%")
            Case 836
                SetV(ColumnTypes.b_float, "NSR E5/%")
            Case 837
                SetV(ColumnTypes.b_float, "NSR E6/%")
            Case 838
                SetV(ColumnTypes.b_float, "NSR E7/%")
            Case 839
                SetV(ColumnTypes.b_float, "NSR E8/%")
            Case 840
                SetV(ColumnTypes.b_float, "NSR E9/%")
            Case 841
                SetV(ColumnTypes.b_float, "NSR E10/%")
            Case 842
                SetV(ColumnTypes.b_float, "NSR E11/%")
            Case 843
                SetV(ColumnTypes.b_float, "NSR E12/%")
            Case 844
                SetV(ColumnTypes.b_float, "NSR E13/%")
            Case 845
                SetV(ColumnTypes.b_float, "NSR E14/%")
            Case 846
                SetV(ColumnTypes.b_float, "NSR E15/%")
            Case 847
                SetV(ColumnTypes.b_float, "NSR E16/%")
            Case 848
                SetV(ColumnTypes.b_float, "NSR E17/%")
            Case 849
                SetV(ColumnTypes.b_float, "NSR E18/%")
            Case 850
                SetV(ColumnTypes.b_float, "NSR E19/%")
            Case 851
                SetV(ColumnTypes.b_float, "NSR E20/%")
            Case 852
                SetV(ColumnTypes.b_float, "NSR E21/%")
            Case 853
                SetV(ColumnTypes.b_float, "NSR E22/%")
            Case 854
                SetV(ColumnTypes.b_float, "NSR E23/%")
            Case 855
                SetV(ColumnTypes.b_float, "NSR E24/%")
            Case 856
                SetV(ColumnTypes.b_float, "NSR E25/%")
            Case 857
                SetV(ColumnTypes.b_float, "NSR E26/%")
            Case 858
                SetV(ColumnTypes.b_float, "NSR E27/%")
            Case 859
                SetV(ColumnTypes.b_float, "NSR E28/%")
            Case 860
                SetV(ColumnTypes.b_float, "NSR E29/%")
            Case 861
                SetV(ColumnTypes.b_float, "NSR E30/%")
            Case 862
                ' Tags 862 to 867 are the h2 to h7 harmonics for Estack. Tags 868 to 870 then give
                ' THD, NSR and NSD in that order, whereas tags 473 to 481 list THD, NSD and NSR.
                SetV(ColumnTypes.b_float, "|Estack h2|/V")
            Case 863
                SetV(ColumnTypes.b_float, "|Estack h3|/V")
            Case 864
                SetV(ColumnTypes.b_float, "|Estack h4|/V")
            Case 865
                SetV(ColumnTypes.b_float, "|Estack h5|/V")
            Case 866
                SetV(ColumnTypes.b_float, "|Estack h6|/V")
            Case 867
                SetV(ColumnTypes.b_float, "|Estack h7|/V")
            Case 868
                SetV(ColumnTypes.b_float, "THD Estack/%")
            Case 869
                SetV(ColumnTypes.b_float, "NSR Estack/%")
            Case 870
                SetV(ColumnTypes.b_float, "NSD Estack/%")
            Case 871
                SetV(ColumnTypes.b_float, "<Ewe-Ece>/V")
            Case 872
                ' Tags 872 to 875 give real part, negative imaginary part, magnitude and phase of
                ' s(Z), all floats without members.
                SetV(ColumnTypes.b_float, "Re(s(Z))/Ohm")
            Case 873
                SetV(ColumnTypes.b_float, "-Im(s(Z))/Ohm")
            Case 874
                SetV(ColumnTypes.b_float, "|s(Z)|/Ohm")
            Case 875
                SetV(ColumnTypes.b_float, "Phase(s(Z))/deg")
            Case 876
                SetV(ColumnTypes.b_float, "Pce/W")
            Case 877
                SetV(ColumnTypes.b_float, "Pwe-ce/W")
            Case 878
                ' Tags 878 to 880 and 883 to 886 are doubles, with floats at 876, 877, 881 and 882
                ' between them. Only tag 880 has a member, Energy_we.
                SetV(ColumnTypes.b_double, "Energy ce/W.h")
            Case 879
                SetV(ColumnTypes.b_double, "Energy we-ce/W.h")
            Case 880
                SetV(ColumnTypes.b_double, "Energy we/W.h")
            Case 881
                SetV(ColumnTypes.b_float, "Rce/Ohm")
            Case 882
                SetV(ColumnTypes.b_float, "Rwe-ce/Ohm")
            Case 883
                SetV(ColumnTypes.b_double, "Energy ce charge/W.h")
            Case 884
                SetV(ColumnTypes.b_double, "Energy ce discharge/W.h")
            Case 885
                SetV(ColumnTypes.b_double, "Energy we-ce charge/W.h")
            Case 886
                SetV(ColumnTypes.b_double, "Energy we-ce discharge/W.h")

            ' Custom tags are consulted only here, so a user tag that repeats a built-in number
            ' never overrides the table. Tags the table skips (0 and below, 15, 48, 482 to 485,
            ' 508, 509, and anything above 886) all arrive here.
            Case Else
                ' For example, take Tag 15 with a CustomTags entry (15, b_double): the column gets
                ' ColumnType b_double, Name "ExternDefined", FieldSize 8 and IsInvalid False.
                ' Without such an entry it gets "UnknownValue", FieldSize 4 and IsInvalid True.
                ' BiologicField reads InvalidField either way.
                SetUnknownV(userOptions)
        End Select
    End Sub
    ''' <summary>
    ''' Each member's value equals the tag it stands for, and BiologicField converts Tag straight
    ''' into it. Renumbering a member changes which tag maps to it.
    ''' </summary>
    Public Enum BiologicFields
        ''' <summary>
        ''' No listed tag is negative, so -1 cannot collide with a real column.
        ''' </summary>
        InvalidField = -1
        ''' <summary>
        ''' Members cover only part of the listed tags. Tags 10, 12 and 14, for example, get names
        ''' and types from SetTypeFromTag but have no member here, so BiologicField reads
        ''' InvalidField for them.
        ''' </summary>
        mode = 1
        oxred = 2
        ''' <summary>
        ''' Err stands for tag 3, a flag column. BiologicField can report it even though FieldSize
        ''' gives 0 bytes.
        ''' </summary>
        Err = 3
        time = 4
        control_V_mA = 5
        Ewe = 6
        dQ_mA_h = 7
        ''' <summary>
        ''' _I_ stands for tag 8, whose Name is "I/mA". The debugger shows this member name, while
        ''' Name holds the display string set by SetTypeFromTag.
        ''' </summary>
        _I_ = 8
        Ece = 9
        ''' <summary>
        ''' I_mA stands for tag 11, whose Name is "&lt;I&gt;/mA", while tag 8, named "I/mA", is _I_.
        ''' Member names and Name strings are kept separately, so each must be looked up from the
        ''' tag rather than from the other.
        ''' </summary>
        I_mA = 11
        _Q_Qo_mA_h = 13
        Analog_In_1 = 16
        ''' <summary>
        ''' control_V_mA2 stands for tag 19, named "control/V". Tag 5, "control/V/mA", is
        ''' control_V_mA.
        ''' </summary>
        control_V_mA2 = 19
        control_mA = 20
        control_changes = 21
        ''' <summary>
        ''' dQ_mA_h2 stands for tag 23. Tag 7 is dQ_mA_h, and tag 25, which is also a double, has no
        ''' member.
        ''' </summary>
        dQ_mA_h2 = 23
        ''' <summary>
        ''' cycle_number is tag 24 only; tag 451, which has the same Name, reads InvalidField.
        ''' </summary>
        cycle_number = 24
        Ns_changes = 31
        freq = 32
        Ewe_abs = 33
        I_abs = 34
        Phase = 35
        Zabs = 36
        ReZ = 37
        ImZ = 38
        I_Range = 39
        counter_inc = 65
        P = 70
        Energy = 74
        AnalogOut = 75
        _I_2 = 76
        _Ewe_ = 77
        Cs_2_µF_2 = 78
        Ece_abs = 96
        Phase_ce = 98
        Zabs_ce = 99
        ReZ_ce = 100
        ImZ_ce = 101
        Energy_charge = 123
        Energy_discharge = 124
        Capacitance_charge = 125
        Capacitance_discharge = 126
        Ns = 131
        Cs_µF = 169
        Cp_µF = 172
        Cp_2_µF_2 = 173

        ''' <summary>
        ''' Members resume at 430 after a gap from 173, so every tag from 174 to 429 reads
        ''' InvalidField in the debugger.
        ''' </summary>
        Phase_we_ce = 430
        Zabs_we_ce = 431
        ReZ_we_ce = 432
        ImZ_we_ce = 433
        _Q_Qo__C_ = 434
        dQ_C = 435

        ''' <summary>
        ''' time_s stands for tag 438, named "step time/s". Tag 4, "time/s", is the member time.
        ''' </summary>
        time_s = 438
        Q_charge_discharge = 467
        half_cycle = 468
        z_cycle = 469
        ''' <summary>
        ''' Ece_new stands for tag 471. Tag 441, which has the same Name "&lt;Ece&gt;/V", has no
        ''' member.
        ''' </summary>
        Ece_new = 471
        THD_Ewe = 473
        THD_I = 474
        THD_Ece = 475
        NSD_Ewe = 476
        NSD_I = 477
        NSD_Ece = 478
        NSR_Ewe = 479
        NSR_I = 480
        NSR_Ece = 481

        EWe_abs_h2 = 486
        EWe_abs_h3 = 487
        EWe_abs_h4 = 488
        EWe_abs_h5 = 489
        EWe_abs_h6 = 490
        EWe_abs_h7 = 491

        I_abs_h2 = 492
        I_abs_h3 = 493
        I_abs_h4 = 494
        I_abs_h5 = 495
        I_abs_h6 = 496
        I_abs_h7 = 497

        Ece_abs_h2 = 498
        Ece_abs_h3 = 499
        Ece_abs_h4 = 500
        Ece_abs_h5 = 501
        Ece_abs_h6 = 502
        Ece_abs_h7 = 503

        TCU_control = 506
        TCU_meas = 507

        ''' <summary>
        ''' Energy_we is the only member above 507, so every tag from 508 to 886 other than 880
        ''' reads InvalidField. Custom tags above 886 read InvalidField as well.
        ''' </summary>
        Energy_we = 880
    End Enum


    ''' <summary>
    ''' FieldSize assigns the width of each member. b_flag and any unmatched member count as 0
    ''' bytes.
    ''' </summary>
    Public Enum ColumnTypes
        ''' <summary>
        ''' As the 0 member, b_uint8 is the default ColumnType of any new column, so FieldSize gives
        ''' 1 until SetTypeFromTag runs.
        ''' </summary>
        b_uint8 = 0
        b_float = 1
        b_double = 2
        b_uint16 = 3
        b_uint32 = 4
        ''' <summary>
        ''' Among the defined members, only b_flag makes FieldSize return 0. A value outside this
        ''' enum also gets 0, through Case Else.
        ''' </summary>
        b_flag = 5
    End Enum
End Class
End Namespace
