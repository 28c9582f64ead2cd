' Displays the loaded ROM's header details in labels when the form loads. A shared default
' instance is created lazily through DefInstance and recreated once disposed. The constructor also
' registers an instance as the default when DefInstance is building it, or when this form is the
' entry point.
Option Strict Off
Option Explicit On
Friend Class RomInfoForm
#Region "Windows Form Designer generated code "
	Public Sub New()
		MyBase.New()
		' Only the first instance can become the default, and only in those two cases.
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

	Public Shared Property DefInstance() As RomInfoForm
		Get
			' Closing the form disposes it, so the next access builds a fresh form.
			If m_vb6FormDefInstance Is Nothing OrElse m_vb6FormDefInstance.IsDisposed Then
				m_InitializingDefInstance = True
				m_vb6FormDefInstance = New RomInfoForm()
				m_InitializingDefInstance = False
			End If
			DefInstance = m_vb6FormDefInstance
		End Get
		Set(ByVal Value As RomInfoForm)
			m_vb6FormDefInstance = Value
		End Set
	End Property
	Private Shared m_vb6FormDefInstance As RomInfoForm
	Private Shared m_InitializingDefInstance As Boolean
#End Region 
	Private Sub RomInfoForm_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Cart.Text = CartTitles(rominfo.CartType)
        iName.Text = rominfo.Title
        ' rominfo.romsize indexes both RomNames and Rosn, so both must cover every size value; the
        ' two texts appear on separate lines.
        RomSizeValue.Text = RomNames(rominfo.romsize) & vbNewLine & Rosn(rominfo.romsize)
        RamSizeValue.Text = RamNames(rominfo.ramsize) & vbNewLine & Rasn(rominfo.ramsize)
	End Sub
	Private Sub txtlog_Click()
		Dim txtlog As Object
		txtlog.Text = ""
	End Sub
End Class
