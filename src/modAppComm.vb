Module modAppComm
    ''' <summary>
    ''' InitData must be a numeric string, because CInt throws on anything else. Call this before
    ''' Send, which depends on WindowHandle, MemAddr and Wlen.
    ''' </summary>
    Public Sub Init(ByRef InitData As String, ByRef Length As Short)
        'InitData contains the data that is passed from the editor
        'In the form of
        'InitData = handle to the form you use as interface
        'TdataB = data to be transfer wich is set the same size as
        'the other applications data. (Make it to what you use in the editor)

        WindowHandle = CInt(InitData)
        ' Get address of TData in memory
        ' It is used to transfer the data from memory from one
        ' application to another.
        MemAddr = VarPtr(TdataB(0))
        ' Give the length of the data
        Wlen = Length
    End Sub
    ''' <summary>
    ''' Value must hold at least Wlen bytes. The result is False only when WindowHandle is still
    ''' zero.
    ''' </summary>
    Public Function Send(ByRef Value() As Byte) As Boolean
        Dim pID As Integer, pHND As Integer, st As Integer

        ' let's suppose that the app was not run through the
        ' basiccom. So no actions needed
        If WindowHandle = 0 Then
            ' So Send = false
            Send = False
            Exit Function
        End If

        ' Write data to memory in the external aplication
        ' Get the process ID of the external application from the windows handle
        GetWindowThreadProcessId(WindowHandle, pID)
        ' From the process id get the process handle
        pHND = OpenProcess(&H1F0FFF, 0, pID)
        ' Write value to the memory address taken from the
        ' structure of the other aplication
        WriteProcessMemory(pHND, MemAddr, Value(0), Wlen, st)
        ' Closes the process handle to release it from memory
        CloseHandle(pHND)
        ' Set this function as True (Suppose all done without any error)
        Send = True
    End Function
End Module
