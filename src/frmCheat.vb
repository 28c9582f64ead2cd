Option Strict Off
Option Explicit On
Friend Class frmCheat
	Inherits System.Windows.Forms.Form
	
#Region "Upgrade Support "
	Private Shared m_vb6FormDefInstance As frmCheat
	Private Shared m_InitializingDefInstance As Boolean
	
	Public Sub New()
		MyBase.New()
		If m_vb6FormDefInstance Is Nothing Then
			If m_InitializingDefInstance Then
				m_vb6FormDefInstance = Me
			Else
				Try
					'For the start-up form, the first instance created is the default instance.
					If System.Reflection.Assembly.GetExecutingAssembly.EntryPoint.DeclaringType Is Me.GetType Then
						m_vb6FormDefInstance = Me
					End If
				Catch
				End Try
			End If
		End If
		'This call is required by the Windows Form Designer.
		InitializeComponent()
	End Sub
	
	Public Shared Property DefInstance() As frmCheat
		Get
			' A disposed form is replaced so the shared instance can be shown again.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New frmCheat()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As frmCheat)
			m_vb6FormDefInstance = Value
		End Set
	End Property
#End Region 
	
	Private Structure cheat
		Dim Address As Integer ' address in ram
		Dim Size As Byte ' 0 = 1 byte, 1 = 2 bytes
		''' <summary>
		''' Fixed at four bytes so every record FilePut writes and FileGet reads has the same
		''' length; only the first two are used.
		''' </summary>
		<VBFixedArray(3)> Dim Val_Renamed() As Byte ' values
		Dim Frozen As Boolean ' will value freeze ?
		Dim Bank As Integer
	End Structure
	
	Private fs As Boolean
	
	Private cheats() As cheat
	' cheats to apply in the ram
	
	Private tcheats() As cheat ' searching cheats
	Private uch As Boolean 'use the cheats
	
	Private Sub chkck_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkck.CheckStateChanged
		' Unchecked gives False; Checked and Indeterminate give True.
		uch = chkck.CheckState
	End Sub
	
	Private Sub cmdCo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCo.Click
		' change the value at the receive address
		On Error GoTo 1
		
		' give the new address; Cancel or an empty answer fails the conversion and keeps the old one
		cheats(lstAdr.SelectedIndex).Address = CInt(InputBox("Give a new address (old was " & cheats(lstAdr.SelectedIndex).Address & " ) ", "Cheats", ""))
		
		' update lists
		Call UpdateList(Me.lstAdr, cheats)
1: 
	End Sub
	
	Private Sub cmdCopy_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCopy.Click
		' copy the value in a new cheats
		On Error GoTo 1
		' With no selection nothing is copied.
		If lstAdr.SelectedIndex < 0 Then Exit Sub
		ReDim Preserve cheats(UBound(cheats) + 1)
		cheats(UBound(cheats)) = cheats(lstAdr.SelectedIndex)
		
		' update lists
		Call UpdateList(Me.lstAdr, cheats)
1: 
	End Sub
	
	Private Sub cmdFind_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdFind.Click
		Dim s As Byte
		Dim i As Integer
		Dim j As Integer
		Dim c As Integer
		Dim val_Renamed(3) As Byte
		
		On Error Resume Next
		
		' Room for 100000 matches, and no more are kept; it is trimmed to the real count after the
		' search.
		ReDim tcheats(99999)
		s = cmbsiz.SelectedIndex()
		
		If s = 1 Then
			' Integer division gives the high byte and And 255 the low byte, so 300 becomes 1 and
			' 44.
			val_Renamed(1) = CDbl(txtVal.Text) \ 256
			val_Renamed(0) = CLng(txtVal.Text) And 255
		Else
			val_Renamed(0) = CLng(txtVal.Text) And 255
		End If
		
		If s = 0 Then
			For j = 0 To 7 'all ram banks
				For i = LBound(RAM) To UBound(RAM) 'search at all addresses
					If RAM(i)(j) = val_Renamed(0) And c <= UBound(tcheats) Then
						' the value is find so add it to the list
						tcheats(c).Address = i
						ReDim tcheats(c).Val_Renamed(3)
						tcheats(c).Val_Renamed(0) = RAM(i)(j)
						tcheats(c).Size = s
						tcheats(c).Bank = j
						c = c + 1
					End If
				Next 
			Next 
		ElseIf s = 1 Then 
			For j = 0 To 7 'all ram banks
				For i = LBound(RAM) To UBound(RAM) Step 2 'search at all addresses
					' Two-byte values are stored high byte first: 300 searches for 1 at address i
					' and 44 at i+1. Only even addresses are tried.
					If RAM(i)(j) = val_Renamed(1) And RAM(i + 1)(j) = val_Renamed(0) And c <= UBound(tcheats) Then
						' the value is find so add it to the list
						tcheats(c).Address = i
						ReDim tcheats(c).Val_Renamed(3)
						tcheats(c).Val_Renamed(0) = RAM(i)(j)
						tcheats(c).Val_Renamed(1) = RAM(i + 1)(j)
						tcheats(c).Size = s
						tcheats(c).Bank = j
						c = c + 1
					End If
				Next 
			Next 
		End If
		
		' resize the table; with no match it keeps no entry (upper bound -1)
		ReDim Preserve tcheats(c - 1)
		' update lists
		Call UpdateList(Me.lsttm, tcheats)
	End Sub
	
	Private Sub cmdLod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdLod.Click
		Dim file As String
		Dim tfile As Integer
		file = Dialog.ShowOpen(Me.Handle.ToInt32, "Select a Cheat List to load", Dialog.FileName, "Cheat Files (*.clf)|*.clf")
		If Len(file) < 1 Then Exit Sub
		FileOpen(1, file, OpenMode.Binary, , )
		' The file starts with the upper bound of the list, not the count; the records follow.
		FileGet(1, tfile, -1)
		ReDim cheats(tfile)
		FileGet(1, cheats, -1, , )
		FileClose(1)
		Call UpdateList(Me.lstAdr, cheats)
	End Sub
	
	Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew.Click
		fs = True
		' The cheats go with the shown list, so none is written to RAM any more.
		Erase cheats
		lstAdr.Items.Clear()
	End Sub
	
	Private Sub cmdSav_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSav.Click
		Dim file As String
		' With no list UBound fails and -1, an empty list, is stored.
		Dim tfile As Integer = -1
		On Error Resume Next
		file = Dialog.ShowSave(Me.Handle.ToInt32, "Select a name to save the Cheat List", Dialog.FileName, "Cheat Files (*.clf)|*.clf", "")
		If Len(file) < 1 Then Exit Sub
		FileOpen(1, file, OpenMode.Binary, , )
		' Stores the upper bound, which cmdLod_Click passes straight to ReDim.
		tfile = UBound(cheats)
		FilePut(1, tfile, -1)
		FilePut(1, cheats, -1, , )
		FileClose(1)
	End Sub
	
	Private Sub frmCheat_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		cmbsiz.SelectedIndex = 0
	End Sub
	
	Private Sub UpdateList(ByRef list As System.Windows.Forms.ListBox, ByRef cheats() As cheat)
		' update the list with cheats array
		Dim i As Integer
		
		list.Items.Clear()
		' One layout of the list for all its lines, not one for each: Add, unlike Insert, waits for
		' EndUpdate.
		list.BeginUpdate()
		For i = 0 To UBound(cheats)
			If cheats(i).Size = 0 Then
				list.Items.Add(cheats(i).Address & "," & cheats(i).Bank & " :" & cheats(i).Val_Renamed(0))
			Else
				list.Items.Add(cheats(i).Address & "," & cheats(i).Bank & ":" & cheats(i).Val_Renamed(0) * 256 + cheats(i).Val_Renamed(1))
			End If
			list.SetSelected(i, cheats(i).Frozen)
		Next 
		list.EndUpdate()
	End Sub
	
	Private Sub lstAdr_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstAdr.DoubleClick
		Dim test As Integer
		' change the value; Cancel, an empty answer or no chosen cheat changes nothing
		On Error GoTo 1
		test = CInt(InputBox("Give a value"))
		' New values, not the ones a copied or found entry shares with this cheat.
		ReDim cheats(lstAdr.SelectedIndex).Val_Renamed(3)
		' Size 1 means two bytes, split high byte first like the search.
		If cheats(lstAdr.SelectedIndex).Size = 1 Then
			cheats(lstAdr.SelectedIndex).Val_Renamed(0) = test \ 256
			cheats(lstAdr.SelectedIndex).Val_Renamed(1) = test And 255
		Else
			cheats(lstAdr.SelectedIndex).Val_Renamed(0) = test And 255
		End If
		' update lists
		Call UpdateList(Me.lstAdr, cheats)
1: 
	End Sub
	
	Private Sub lsttm_DoubleClick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lsttm.DoubleClick
		' copy the value in a new cheats; with no selection nothing is copied
		If lsttm.SelectedIndex < 0 Then Exit Sub
		On Error GoTo 1
		' When cheats has never been allocated, UBound fails and the handler below creates a
		' one-entry list.
		ReDim Preserve cheats(UBound(cheats) + 1)
2: 
		cheats(UBound(cheats)) = tcheats(lsttm.SelectedIndex)
		' update lists
		Call UpdateList(Me.lstAdr, cheats)
		Exit Sub
1: 
		ReDim Preserve cheats(0)
		GoTo 2
	End Sub
	
	''' <summary>
	''' Called from outside the form; while cheats are on, every entry is written back into RAM on
	''' each call.
	''' </summary>
	Public Sub ChkCheats()
		' check if value freeze
		On Error GoTo 1
		Dim c As Integer
		If uch = True Then
			For c = 0 To UBound(cheats)
				If cheats(c).Size = 1 Then
					RAM(cheats(c).Address)(cheats(c).Bank) = cheats(c).Val_Renamed(0)
					RAM((cheats(c).Address) + 1)(cheats(c).Bank) = cheats(c).Val_Renamed(1)
				Else
					RAM(cheats(c).Address)(cheats(c).Bank) = cheats(c).Val_Renamed(0)
				End If
			Next 
		End If
1: 
		Exit Sub
	End Sub
	
	Private Sub Rescmd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Rescmd.Click
		Dim i As Integer
		Dim j As Integer
		Dim c As Integer
		' reduce the number of cheat by searching for the same value at same address
		Dim ttcheats() As cheat
		Dim ncheats() As cheat
		' With no previous results there is nothing to narrow.
		If tcheats Is Nothing Then Exit Sub
		' ttcheats keeps the previous results, because cmdFind_Click allocates a new tcheats with
		' the fresh matches; ncheats starts empty and takes those found again.
		ttcheats = tcheats
		ReDim ncheats(-1)
		cmdFind_Click(cmdFind, New System.EventArgs())
		
		For i = 0 To UBound(ttcheats)
			For j = 0 To UBound(tcheats)
				' An entry is kept where the new search found its address in its own bank.
				If ttcheats(i).Address = tcheats(j).Address And ttcheats(i).Bank = tcheats(j).Bank Then
					ReDim Preserve ncheats(c)
					ncheats(c) = ttcheats(i)
					c = c + 1
				End If
			Next 
		Next 
		
		tcheats = ncheats
		Call UpdateList(Me.lsttm, tcheats)
	End Sub
End Class
