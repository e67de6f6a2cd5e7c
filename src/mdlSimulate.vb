' Simulates and services tag data for the SLIK demonstration server. UpdateTags walks every tag in
' the collection. For read-only tags it either advances the value through SimulateDataChange when
' the tag is active, or only refreshes quality when it is inactive. ReadTags and WriteTags share
' one callback shape: Count entries in the Tags array, a per-entry Errors code and an overall
' Result, all set to zero on completion.
Option Strict Off
Option Explicit On

Imports NDI.SLIKDA.Interop

Friend Module mdlSimulate

    ' -----------------------------------------------------------------------
    ' Purpose: Tags' data changes are updated in here
    Public Sub UpdateTags(ByRef Tags As ISLIKTags)
        Dim Tag As ISLIKTag, nQuality As Short

        For Each Tag In Tags
            ' The rights test is exact equality, so tags with both read and write rights match
            ' neither branch and are skipped. The ElseIf branch therefore covers only inactive
            ' read-only tags.
            If Tag.Active And (Tag.AccessPermissions = OPCACCESSRIGHTS.OPC_READABLE) Then
                nQuality = OPCQUALITY.OPC_QUALITY_GOOD
                SimulateDataChange(Tag, nQuality)
            ElseIf Tag.AccessPermissions = OPCACCESSRIGHTS.OPC_READABLE Then
                ' No value is passed, so only the quality is refreshed; target tags keep what clients wrote.
                Tag.SetVQT( , OPCQUALITY.OPC_QUALITY_GOOD)
            End If
        Next
    End Sub

    ' -----------------------------------------------------------------------
    ' Purpose: A demonstration of reading
    Public Sub ReadTags(ByVal Count As Integer, ByRef Tags() As ISLIKTag, ByRef Errors() As Integer, ByRef Result As Integer)
        Dim i As Short

        ' Values are not touched; only the error slots are cleared. A Count of 0 gives an empty
        ' range and no iterations, while a Count above 32768 overflows the Short conversion.
        For i = 0 To CShort(Count - 1)
            Errors(i) = 0
        Next

        Result = 0
    End Sub

    ' -----------------------------------------------------------------------
    ' Purpose: A demonstration of writing
    Public Sub WriteTags(ByVal Count As Integer, ByRef Tags() As ISLIKTag, ByRef Values() As Object, _
                        ByRef Qualities() As Short, ByRef Timestamps() As Date, ByRef Errors() As Integer, ByRef Result As Integer)
        Dim i As Short, nQuality As Short, data As Object, tsTimestamp As Date

        nQuality = OPCQUALITY.OPC_QUALITY_GOOD
        tsTimestamp = DefaultValues.SetVQT_Timestamp

        For i = 0 To CShort(Count - 1)
            ' A Decimal from a client is rewrapped as currency so the tag stores a CY value,
            ' matching how InitNamespace creates CY tags.
            If TypeOf Values(i) Is Decimal Then
                data = New Runtime.InteropServices.CurrencyWrapper(Values(i))
            Else
                data = Values(i)
            End If

            ' Empty quality or timestamp arrays mean the caller sent none. In that case the good
            ' quality and default timestamp set before the loop apply to every entry.
            If Qualities.Length > 0 Then nQuality = Qualities(i)
            If Timestamps.Length > 0 Then tsTimestamp = Timestamps(i)

            Tags(i).SetVQT(data, nQuality, tsTimestamp)
            Errors(i) = 0
        Next

        Result = 0
    End Sub

    ' -----------------------------------------------------------------------
    ' Purpose: A demonstration of modifing the data and quality
    Private Sub SimulateDataChange(ByRef Tag As ISLIKTag, ByRef nQuality As Short)
        Dim data As Object

        data = Tag.Value

        Select Case Tag.DataType
            Case OPCDATATYPE.OPC_VT_BOOL : data = Not data
            ' Integer types count upward and wrap. A UI1 at 250 becomes 251, then 0 on the next
            ' pass. An I2 steps by 4 until it passes 10000, then restarts at -10000.
            Case OPCDATATYPE.OPC_VT_UI1 : If data > 250 Then data = 0 Else data = data + 1
            Case OPCDATATYPE.OPC_VT_I2 : If data > 10000 Then data = -10000 Else data = data + 4
            Case OPCDATATYPE.OPC_VT_I4 : If data > 1000000 Then data = -1000000 Else data = data + 9
            Case OPCDATATYPE.OPC_VT_R4
                ' Floats grow geometrically while positive and restart negative once past the
                ' limit. Negative values are divided and then raised by 1, so they climb back
                ' toward zero. For example, 0 becomes 1, then 1.1, then 1.21.
                If data > 1.0E+20 Then data = -1.0E+20
                If data > 0 Then data = data * 1.1 Else data = data / 1.1 + 1
            Case OPCDATATYPE.OPC_VT_R8
                If data > 1.0E+50 Then data = -1.0E+50
                If data > 0 Then data = data * 1.2 Else data = data / 1.2 + 1
            ' Adding 1 and rewrapping keeps the value marshalled as currency. Data types not
            ' listed keep their value and only receive the new quality.
            Case OPCDATATYPE.OPC_VT_CY : data = New Runtime.InteropServices.CurrencyWrapper(data + 1)
            Case OPCDATATYPE.OPC_VT_DATE : data = Now
            Case OPCDATATYPE.OPC_VT_BSTR : data = "Current time is " & Now
        End Select

        Tag.SetVQT(data, nQuality)
    End Sub

End Module
