Namespace StringLookup

    ''' <summary>
    ''' The strings FormStateXml looks up by number. Most are XML element names, made from the
    ''' number so that each is a valid, distinct name.
    ''' </summary>
    Module LookupTable

        Public Function eFbRN9GG2l(id As Integer) As String
            Select Case id
                Case 190
                    ' The recent-list separator: one character that no combo text holds.
                    Return Chr(0)
                Case 342
                    ' The separator of saved list indices, which ResetControlValues splits on.
                    Return ","
                Case 274
                    ' The message format for a control that has no name.
                    Return "E274 {0}"
                Case Else
                    Return "E" & CStr(id)
            End Select
        End Function

    End Module

End Namespace
