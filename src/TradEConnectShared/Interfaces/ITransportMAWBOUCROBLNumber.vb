' Declares a single lookup that returns a DataSet for a transport mode code.
Option Strict On

Imports System.Data

Namespace Interfaces
    Public Interface ITransportMAWBOUCROBLNumber
        Inherits IBaseInterface

#Region "Public Function"
        Function LoadRecord(ByVal strTransportModeCode As String) As DataSet
#End Region

    End Interface
End Namespace
