' Drives 003's frmMain the way its own events do, on the stand-in prober controller and cameras. The form is
' not shown: the tests begin behind the /Mfg gate of frmMain_Load and set what that load sets.

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class FormDriver
    Implements IDisposable

    Private Const cFlags As BindingFlags = BindingFlags.Instance Or BindingFlags.Public Or BindingFlags.NonPublic

    Public ReadOnly Form As New ProberSquaring.frmMain
    Public ReadOnly CalibrationFolder As String

    ''' <summary>A new form behind the gate, with its calibration folder in a fresh temporary folder.</summary>
    Public Sub New()
        CalibrationFolder = Path.Combine(Path.GetTempPath(), "ProberSquaringTests", Guid.NewGuid.ToString("N")) & Path.DirectorySeparatorChar
        Directory.CreateDirectory(CalibrationFolder)
        Field("gbMfgMode") = True
        Field("gsProberCalibartionPath") = CalibrationFolder
        Field("gsReferencePath") = CalibrationFolder & "ReferenceCI.BMP"
        Field("gsTemplatePath") = CalibrationFolder & "TemplateCI.BMP"
    End Sub

    ''' <summary>Sets the model that the stand-in prober controller reports.</summary>
    Public Shared Sub SetProberModel(ByVal sModel As String)
        Dim tDevice As Type = GetType(LibUsbDotNet.UsbDevice).Assembly.GetType("ProberControllerDevice", True)
        Dim oDevice As Object = tDevice.GetProperty("Attached", BindingFlags.Static Or BindingFlags.NonPublic Or BindingFlags.Public).GetValue(Nothing, Nothing)
        Dim dSettings As Object = tDevice.GetField("msSettings", cFlags).GetValue(oDevice)
        dSettings.Item("Model") = sModel
    End Sub

    Public Property Field(ByVal sName As String) As Object
        Get
            Return GetType(ProberSquaring.frmMain).GetField(sName, cFlags).GetValue(Form)
        End Get
        Set(ByVal value As Object)
            GetType(ProberSquaring.frmMain).GetField(sName, cFlags).SetValue(Form, value)
        End Set
    End Property

    Public Function Control(Of T)(ByVal sName As String) As T
        Return CType(GetType(ProberSquaring.frmMain).GetProperty(sName, cFlags).GetValue(Form, Nothing), T)
    End Function

    Public Function [Call](ByVal sName As String, ByVal ParamArray args() As Object) As Object
        Dim method As MethodInfo = GetType(ProberSquaring.frmMain).GetMethod(sName, cFlags)
        Dim values(method.GetParameters().Length - 1) As Object
        For i As Integer = 0 To values.Length - 1
            values(i) = If(i < args.Length, args(i), method.GetParameters()(i).DefaultValue)
        Next
        Dim result As Object = method.Invoke(Form, values)
        For i As Integer = 0 To Math.Min(args.Length, values.Length) - 1
            args(i) = values(i)
        Next
        Return result
    End Function

    ''' <summary>Raises a control's event handler as the control would.</summary>
    Public Sub Click(ByVal sHandler As String)
        [Call](sHandler, Form, EventArgs.Empty)
    End Sub

    Public ReadOnly Property Controller As ProberController.clsProberController
        Get
            Return CType(Field("gProberController"), ProberController.clsProberController)
        End Get
    End Property

    ''' <summary>Connects to the stand-in controller reporting the given model.</summary>
    Public Function Connect(ByVal sModel As String) As Boolean
        SetProberModel(sModel)
        Return CBool([Call]("ProberConnect"))
    End Function

    ''' <summary>Encoder counts of X and Y of head 1 (motors 0, 1) or head 2 (motors 2, 3).</summary>
    Public Function Encoders(ByVal iHead As Integer) As Point
        Dim iX As Integer, iY As Integer
        Assert.Equal(ProberController.clsProberController.ErrorCode.Success, Controller.EncoderQuery((iHead - 1) * 2, iX, (iHead - 1) * 2 + 1, iY))
        Return New Point(iX, iY)
    End Function

    ''' <summary>Chooses a camera in the camera box (1 DFK live video, 3 Pixelink) and the head.</summary>
    Public Sub ChooseCamera(ByVal iCamera As Integer, Optional ByVal bZ1 As Boolean = True)
        Control(Of ComboBox)("cboCamera").SelectedIndex = -1
        Control(Of ComboBox)("cboCamera").SelectedIndex = iCamera
        If bZ1 Then
            Control(Of RadioButton)("rbZ1").Checked = True
        Else
            Control(Of RadioButton)("rbZ2").Checked = True
        End If
    End Sub

    ''' <summary>
    ''' Chooses the Pixelink camera of head 1, sets its gain, exposure, gamma and saturation sliders to a plain exposure
    ''' (whatever configuration was loaded) and lets its timer show one frame in picImage.
    ''' </summary>
    Public Sub ShowPixelinkImage()
        ChooseCamera(3)
        For Each slider As String() In {New String() {"tbGain", "10"}, New String() {"tbExposure", "1000"}, New String() {"tbGamma", "100"}, New String() {"tbSaturation", "100"}}
            Control(Of TrackBar)(slider(0)).Value = CInt(slider(1))
            Click(slider(0) & "_Scroll")
        Next
        Control(Of CheckBox)("chkGreyScale").Checked = False
        Click("Timer1_Tick")
        Control(Of Timer)("Timer1").Enabled = False
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        If Controller IsNot Nothing Then [Call]("ProberDisconnect")
        Form.Dispose()
        Try
            Directory.Delete(CalibrationFolder, True)
        Catch ex As IOException
        End Try
    End Sub
End Class
