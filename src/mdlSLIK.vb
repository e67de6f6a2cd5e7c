' Builds a demonstration OPC namespace on a SLIK server and holds shared constants for server
' statistics and period limits. InitNamespace adds two mirrored banks of tags: a read-only "src"
' set and a read/write "trg" set, each with ten tags for each of nine data types. It reports any
' failure through the main form and returns False rather than throwing. ServerStatusToStr turns a
' server status value into a display label. The access rights chosen here decide how the
' simulation module later treats each tag.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Imports NDI.SLIKDA.Interop

Friend Module mdlSLIK
    ''' <summary>
    ''' Lower and upper bounds for the statistics sample period and the group minimum update period.
    ''' c_nMinGroupMinUpdatePeriod also sets how many tags of each type InitNamespace creates, so
    ''' changing it changes the namespace size.
    ''' </summary>
    Public Const c_nMinStatSamplePeriod As Integer = 100
    Public Const c_nMaxStatSamplePeriod As Integer = 60000
    Public Const c_nMinGroupMinUpdatePeriod As Integer = 10
    Public Const c_nMaxGroupMinUpdatePeriod As Integer = 60000

    ''' <summary>
    ''' Numeric identifiers for custom server statistics, paired with the string keys below. The
    ''' logon statistic (8) has a number but no string key here.
    ''' </summary>
    Public Const c_nStatSamplePeriod As Short = 1 'Custom server statistic
    Public Const c_nStatClients As Short = 2
    Public Const c_nStatGroups As Short = 3
    Public Const c_nStatItems As Short = 4
    Public Const c_nStatReads As Short = 5
    Public Const c_nStatWrites As Short = 6
    Public Const c_nStatChanges As Short = 7
    Public Const c_nStatLogons As Short = 8
    Public Const c_sStatSamplePeriod As String = "SAMPLE_PERIOD"
    Public Const c_sStatClients As String = "NUM_CLIENTS"
    Public Const c_sStatGroups As String = "NUM_GROUPS"
    Public Const c_sStatItems As String = "NUM_ITEMS"
    Public Const c_sStatReads As String = "NUM_READS_PER_PD"
    Public Const c_sStatWrites As String = "NUM_WRITES_PER_PD"
    Public Const c_sStatChanges As String = "NUM_CHG_PER_PD"

    '------------------------------------------------------------------------
    ' Purpose: A demonstration of building the server object namespace
    Public Function InitNamespace(ByRef OpcServer As SLIKServer, ByVal f As frmMain) As Boolean
        ' Any error during tag creation jumps to the Exception label. Tags added before the
        ' failure stay in the namespace while the function returns False.
        On Error GoTo Exception
        Dim Tags As ISLIKTags, Tag As ISLIKTag
        Dim i As Short, nAccessRights As Integer

        Tags = OpcServer.SLIKTags
        ' Source tags get read-only rights, and UpdateTags simulates only tags whose rights equal
        ' exactly OPC_READABLE.
        nAccessRights = OPCACCESSRIGHTS.OPC_READABLE

        ' Each loop runs from 1 to c_nMinGroupMinUpdatePeriod (10), so the "00" format gives names
        ' tag01 to tag10. The initial value is the loop index converted to the tag's type; for
        ' example, src.R4.tag03 starts at 3.0 as a Single.
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("src.BOOL.tag" & VB6.Format(i, "00"), nAccessRights, True, DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("src.UI1.tag" & VB6.Format(i, "00"), nAccessRights, CByte(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            ' Passing i unconverted makes these tags Short, the VB type that matches I2.
            Tag = Tags.Add("src.I2.tag" & VB6.Format(i, "00"), nAccessRights, i, DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("src.I4.tag" & VB6.Format(i, "00"), nAccessRights, CInt(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("src.R4.tag" & VB6.Format(i, "00"), nAccessRights, CSng(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("src.R8.tag" & VB6.Format(i, "00"), nAccessRights, CDbl(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("src.BSTR.tag" & VB6.Format(i, "00"), nAccessRights, CStr(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            ' FromOADate turns the index into an OLE Automation date value, so each DATE tag gets
            ' a distinct starting date.
            Tag = Tags.Add("src.DATE.tag" & VB6.Format(i, "00"), nAccessRights, Date.FromOADate(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            ' Wrapping the Decimal in CurrencyWrapper makes it marshal as a COM currency value
            ' instead of a decimal, which gives the tag the CY type.
            Tag = Tags.Add("src.CY.tag" & VB6.Format(i, "00"), nAccessRights, New Runtime.InteropServices.CurrencyWrapper(New Decimal(i)), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next

        ' Target tags combine read and write rights. Because this value no longer equals
        ' OPC_READABLE alone, UpdateTags leaves these tags untouched, and their values change only
        ' through WriteTags.
        nAccessRights = OPCACCESSRIGHTS.OPC_READABLE + OPCACCESSRIGHTS.OPC_WRITEABLE

        ' The trg bank repeats the src bank name for name and value for value, differing only in
        ' prefix and access rights.
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("trg.BOOL.tag" & VB6.Format(i, "00"), nAccessRights, True, DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("trg.UI1.tag" & VB6.Format(i, "00"), nAccessRights, CByte(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("trg.I2.tag" & VB6.Format(i, "00"), nAccessRights, i, DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("trg.I4.tag" & VB6.Format(i, "00"), nAccessRights, CInt(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("trg.R4.tag" & VB6.Format(i, "00"), nAccessRights, CSng(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("trg.R8.tag" & VB6.Format(i, "00"), nAccessRights, CDbl(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("trg.BSTR.tag" & VB6.Format(i, "00"), nAccessRights, CStr(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("trg.DATE.tag" & VB6.Format(i, "00"), nAccessRights, Date.FromOADate(i), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next
        For i = 1 To c_nMinGroupMinUpdatePeriod
            Tag = Tags.Add("trg.CY.tag" & VB6.Format(i, "00"), nAccessRights, New Runtime.InteropServices.CurrencyWrapper(New Decimal(i)), DefaultValues.SetVQT_Quality, _
                            DefaultValues.SetVQT_Timestamp, Nothing)
        Next

        ' Returning here keeps the success path from falling into the error handler below.
        Return True
Exception:
        ' Err.Description carries the message of the failure that caused the jump.
        f.ReportEvent(Err.Description, "Namespace initialization error")
        Return False
    End Function

    '------------------------------------------------------------------------
    ' Purpose: A demonstration of the ToString()
    Public Function ServerStatusToStr(ByRef nStatus As ServerStatusEnum) As String
        ' Any status outside the five listed cases falls to "UNKNOWN!" instead of raising an
        ' error.
        Select Case nStatus
            Case ServerStatusEnum.ServerStatusRunning : Return "Running"
            Case ServerStatusEnum.ServerStatusFailed : Return "Failed"
            Case ServerStatusEnum.ServerStatusNoConfig : Return "No Configuration"
            Case ServerStatusEnum.ServerStatusSuspended : Return "Suspended"
            Case ServerStatusEnum.ServerStatusTest : Return "Test"
            Case Else : Return "UNKNOWN!"
        End Select
    End Function

End Module
