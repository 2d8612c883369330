' Pairs a MAWBOUCROBLNumber with a job number as a serializable value.
Option Strict On

Namespace Structures
    <Serializable()> _
    Public Structure structTransportMAWBOUCROBLNumber
#Region "Private Member"
        Public MAWBOUCROBLNumber As String
        Public JobNumber As String
#End Region

    End Structure
End Namespace
