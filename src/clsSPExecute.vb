' Plain data holders: clsSPMethod keeps ShikibetsuName, Name, type codes, a parameter list and a
' return value, and clsSPParam keeps one parameter's settings.
Option Explicit On

Public Class clsSPMethod
    Public ShikibetsuName As String = ""
    Public Name As String = ""
    Public Type As Integer = 0
    ''' <summary>
    ''' Starts as Nothing; a list must be assigned before parameters are added.
    ''' </summary>
    Public ParamList As List(Of clsSPParam) = Nothing
    Public RetType As Integer = 0
    Public RetValue As String = ""

End Class
Public Class clsSPParam

    Public Name As String = ""
    Public Type As Integer = ParameterDirection.Input
    Public DataType As Integer = 9
    Public DataLength As Integer = 1024


End Class
