' Exchanges serial-port bytes with another instance, using shared "BasicBoy" registry settings to
' coordinate. Connect saves this window's handle and a role value under "COP". Check_link acts
' only while bit 7 of RAM &HFF02 is set and LinkState is 1. It swaps the &HFF01 byte through
' modAppComm.Send and TdataB, then clears that bit and sets bit 3 of &HFF0F.
Option Strict Off
Option Explicit On
Module modLink
	Public Sub Connect()
        Dim l As Integer
		
		' A stored 0 becomes 1 (handle in LID1, LinkState 2); a stored 1 becomes 3 (handle in
		' LID2, LinkState 3).
		l = CInt(GetSetting("BasicBoy", "link", "COP", "0"))
		If (l And 1) <> 0 Then
			If l = 3 Then
				'Once a session has started, the ports should be left open
				Exit Sub
			Else
				l = 3
				SaveSetting("BasicBoy", "link", "LID2", CStr(frmmain.Instance.Handle.ToInt32))
				LinkState = 3
			End If
		ElseIf (l And 2) <> 0 Then
			l = 3
			SaveSetting("BasicBoy", "link", "LID1", CStr(frmmain.Instance.Handle.ToInt32))
			LinkState = 2
		Else
			l = 1
			SaveSetting("BasicBoy", "link", "LID1", CStr(frmmain.Instance.Handle.ToInt32))
			LinkState = 2
		End If
		SaveSetting("BasicBoy", "link", "COP", CStr(l))
	End Sub
	Public Sub Check_link()
		If (RAM(&HFF02)(0) And &H80) And (LinkState = 1) Then
			If (RAM(&HFF02)(0) And 1) Then
				' Internal
				If Not sent Then
					TempBuffer2(0) = 1
					TempBuffer2(1) = CByte(RAM(&HFF01)(0))
					modAppComm.Send(TempBuffer2)
					sent = True
				Else
					If TdataB(0) = 1 Then
						RAM(&HFF01)(0) = TdataB(1)
						
						TdataB(0) = 0
						TdataB(1) = 0
						sent = False
						RAM(&HFF02)(0) = RAM(&HFF02)(0) And &H7F
						RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or 8
					End If
				End If
			Else
				sent = False
				' External clock: only answers after a peer byte arrives, sending the old &HFF01
				' before overwriting it.
				If TdataB(0) = 1 Then
					BitShift = TdataB(1) ' Get data
					TdataB(0) = 0
					TdataB(1) = 0
					TempBuffer2(0) = 1
					TempBuffer2(1) = CByte(RAM(&HFF01)(0))
					modAppComm.Send(TempBuffer2) ' Send data
					RAM(&HFF01)(0) = BitShift
					RAM(&HFF02)(0) = RAM(&HFF02)(0) And &H7F
					RAM(&HFF0F)(0) = RAM(&HFF0F)(0) Or 8
				End If
			End If
		Else
			sent = False
		End If
	End Sub
End Module
