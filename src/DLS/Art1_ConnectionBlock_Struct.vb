Namespace DLS
    Public Structure Art1_ConnectionBlock_Struct
        Dim usSource As art1_Sources
        Dim usControl As art1_Sources
        Dim usDestination As art1_Destinations
        Dim usTransform As art1_Transforms
        Dim lScale As Integer

        ''' <summary>
        ''' True only when all four selectors are NONE and the scale is 0. A block with any field
        ''' set, such as a nonzero scale alone, is not empty.
        ''' </summary>
        Public Function isEmpty() As Boolean
            If usSource = art1_Sources.CONN_SRC_NONE And
               usControl = art1_Sources.CONN_SRC_NONE And
               usDestination = art1_Destinations.CONN_DST_NONE And
               usTransform = art1_Transforms.CONN_TRN_NONE And
               lScale = 0 _
            Then
                Return True
            Else
                Return False
            End If
        End Function

        Public Overrides Function ToString() As String
            ' GetName returns Nothing for a value the enum does not define, and concatenating
            ' Nothing adds nothing, so such a field shows as a blank after its label.
            Dim s As String = _
                                 "Source     : " & [Enum].GetName(usSource.GetType, usSource) & vbCrLf &
                                 "Control    : " & [Enum].GetName(usControl.GetType, usControl) & vbCrLf &
                                 "Destination: " & [Enum].GetName(usDestination.GetType, usDestination) & vbCrLf &
                                 "Transform  : " & [Enum].GetName(usTransform.GetType, usTransform) & vbCrLf &
                                 "lScale     : " & lScale
            Return s
        End Function
    End Structure

End Namespace
