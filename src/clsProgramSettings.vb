''' <summary>
''' The whole settings file, written and read by XmlSerializer. Each input GPIO #0 to #7 has one
''' list of closure commands and one of open commands. The Inputs array is replaced whole when
''' the file is read, and each new clsInput starts with empty lists, so no list is doubled.
''' </summary>
Public Class clsProgramSettings
    Public Property COMPort_Name As String
    Public Property Inputs As clsInput() = {New clsInput, New clsInput, New clsInput, New clsInput,
                                            New clsInput, New clsInput, New clsInput, New clsInput}

    Public Class clsInput
        Public Property CloseCommands As New List(Of clsCommand)
        Public Property OpenCommands As New List(Of clsCommand)
    End Class

    ''' <summary>
    ''' Returns the stored list itself, so callers add to it or remove from it, or Nothing for an
    ''' index outside 0 to 7.
    ''' </summary>
    Public Function GetCloseCommands(GPIO As Integer) As List(Of clsCommand)
        If GPIO < 0 Or GPIO > 7 Then Return Nothing
        Return Inputs(GPIO).CloseCommands
    End Function
    Public Function GetOpenCommands(GPIO As Integer) As List(Of clsCommand)
        If GPIO < 0 Or GPIO > 7 Then Return Nothing
        Return Inputs(GPIO).OpenCommands
    End Function
End Class
