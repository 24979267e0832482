''' <summary>
''' Holds the inputs and the result of a trim optimisation. Setting Vs, DraftAP or DraftFP stores
''' the value and then raises InputDegisti so a listener can react. The current, wind, power and
''' OptTrim properties only store values. Wind speed is computed from BeaufortScale each time it is
''' read.
''' </summary>
Public Class TrimOptimizasyonInput
    ''' <summary>
    ''' Raised only by the Vs, DraftAP and DraftFP setters, even when the value is unchanged.
    ''' </summary>
    Public Event InputDegisti()

    Dim _Vs As Single
    Public Property Vs() As Single
        Get
            Return _Vs
        End Get
        Set(ByVal value As Single)
            _Vs = value
            ' Raised after the store, so a handler that reads Vs sees the new value.
            RaiseEvent InputDegisti()
        End Set
    End Property

    ''' <summary>
    ''' Backs DraftAP.
    ''' </summary>
    Dim _Ta As Single
    Public Property DraftAP() As Single
        Get
            Return _Ta
        End Get
        Set(ByVal value As Single)
            _Ta = value
            RaiseEvent InputDegisti()
        End Set
    End Property

    Dim _Tf As Single
    Public Property DraftFP() As Single
        Get
            Return _Tf
        End Get
        Set(ByVal value As Single)
            _Tf = value
            RaiseEvent InputDegisti()
        End Set
    End Property

    ''' <summary>
    ''' Setting OptTrim raises no event, so storing a result does not re-trigger InputDegisti
    ''' handlers.
    ''' </summary>
    Public Property OptTrim() As Single

    Public Property AkintiHizi() As Single
    Public Property AkintiEtkisi() As Integer
    ''' <summary>
    ''' Negative maps to OLUMSUZ, positive to OLUMLU and zero to ETKISIZ.
    ''' </summary>
    Public Function AkintiEtkisiToString() As String
        If AkintiEtkisi < 0 Then
            Return "OLUMSUZ"
        ElseIf AkintiEtkisi > 0 Then
            Return "OLUMLU"
        Else
            Return "ETKISIZ"
        End If
    End Function

    Public Property BeaufortScale() As Single
    ''' <summary>
    ''' Has no setter and no backing field, so it always follows the current BeaufortScale.
    ''' </summary>
    Public ReadOnly Property RuzgarHizi() As Single
        Get
            ' Example: Beaufort 4 gives 0.836*8 = 6.688.
            Return CSng(0.836 * BeaufortScale ^ 1.5)
        End Get
    End Property
    Public Property RuzgarEtkisi() As Integer
    ''' <summary>
    ''' Only the sign of RuzgarEtkisi matters: -3 and -1 both give OLUMSUZ.
    ''' </summary>
    Public Function RuzgarEtkisiToString() As String
        If RuzgarEtkisi < 0 Then
            Return "OLUMSUZ"
        ElseIf RuzgarEtkisi > 0 Then
            Return "OLUMLU"
        Else
            Return "ETKISIZ"
        End If
    End Function

    Public Property MakineGucu() As Single
    Public Property SaftJeneratorGucu() As Single

End Class
