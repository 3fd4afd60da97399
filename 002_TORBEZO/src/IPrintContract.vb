' Declares two print calls, one sending text to a numbered printer and one printing a bill by
' function id, each returning a Boolean.
Option Explicit On
Imports System
Imports System.ServiceModel

<System.CodeDom.Compiler.GeneratedCodeAttribute("System.ServiceModel", "3.0.0.0")> _
Public Interface IPrintContract
    Function PTicketPrint(ByVal iPrnID As Integer, ByVal sPrintText As String) As Boolean
    Function PExcelPrint(ByVal iBillID As Integer, ByVal iFunctionID As Integer, ByVal iDALPara As Integer()) As Boolean
End Interface
