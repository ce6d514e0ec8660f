''' <summary>
''' Each property wraps one private field, and each getter returns its value by assigning to the
''' property's own name. Every getter and setter runs inside a Try whose Catch passes DisplayError a
''' label naming the member. No property checks or converts its input except Test, so the text the
''' importer supplies is kept exactly as given.
''' </summary>
Friend Class EvreniaComponent
	''' <summary>
	''' Stays Nothing until Pins is first read or assigned, because the Pins getter creates the
	''' collection on demand rather than a constructor doing it.
	''' </summary>
	Private mvarPins As Pins
	''' <summary>
	''' String fields start as Nothing. Their getters therefore return Nothing, not an empty string,
	''' until a value is assigned, because the "" fallback is only reached in a Catch branch.
	''' </summary>
	Private mvarRefDes As String
	Private mvarDeviceClass As String
	Private mvarGeometryName As String
	Private mvarPartNumber As String
	Private mvarBoundaryScan As String
	Private mvarPackage As String
	Private mvarValue As String
	Private mvarPTol As String
	Private mvarNTol As String
	''' <summary>
	''' Kept as text and never compared with the number of entries in Pins, so the two can disagree.
	''' </summary>
	Private mvarNumberOfPins As String
	''' <summary>
	''' Coordinates, rotation and height keep the raw text from the file; any numeric conversion or
	''' unit handling is left to whoever reads them.
	''' </summary>
	Private mvarXLoc As String
	Private mvarYLoc As String
	Private mvarRotation As String
	Private mvarSide As String
	Private mvarHeight As String
	''' <summary>
	''' Holds the text form of a Boolean; the Test property converts in both directions.
	''' </summary>
	Private mvarTest As String
    Private mvarComment As String
    ''' <summary>
    ''' Unlike Test, this flag is held directly as a Boolean, so it defaults to False and needs no
    ''' conversion.
    ''' </summary>
    Private mvarExclude As Boolean

    ''' <summary>
    ''' Defaults to 0 until assigned. Nothing in this class keeps the sequence unique or ordered
    ''' across components.
    ''' </summary>
    Private mvarOptomizeSequence As Integer

    Public Property OptomizeSequence() As Integer
        Get
            Try
                ' Reading an Integer field cannot fail here, so the fallback of 0 in the Catch
                ' matches the field's own default.
                OptomizeSequence = mvarOptomizeSequence
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Get Optomize Sequence")
                OptomizeSequence = 0
            End Try
        End Get
        Set(ByVal value As Integer)
            Try
                mvarOptomizeSequence = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Optomize Sequence")
            End Try
        End Set
    End Property

	Public Property Comment() As String
		Get 
			Try
                Comment = mvarComment
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Get Comment")
                Comment = ""
			End Try
		End Get
		Set(ByVal value As String)
			Try
                mvarComment = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Comment")
			End Try
		End Set
	End Property
	
	''' <summary>
	''' Converts between the Boolean that callers see and the String held in mvarTest. Setting True
	''' stores "True" through CStr, and CBool turns that back into True. CBool also accepts numeric
	''' text, so a stored "1" reads as True and "0" as False.
	''' </summary>
	Public Property Test() As Boolean
		Get 
			Try
                ' Before any value is set, mvarTest is Nothing, which is read as False without
                ' attempting a conversion.
                Test = mvarTest IsNot Nothing AndAlso CBool(mvarTest)
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Test")
                Test = False
			End Try
		End Get
		Set(ByVal value As Boolean)
			Try
                ' Always stores "True" or "False", the forms the getter parses back without error.
                mvarTest = CStr(value)
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Test")
			End Try
		End Set
    End Property
    ''' <summary>
    ''' Height, Side, Rotation and both location properties share one pattern: the same text goes in
    ''' and comes out, and "" is returned only when the Try fails.
    ''' </summary>
    Public Property Height() As String
        Get
            Try
                Height = mvarHeight
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Height")
                Height = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarHeight = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Height")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Any string is accepted; nothing limits Side to a fixed set of board-side values.
    ''' </summary>
    Public Property Side() As String
        Get
            Try
                Side = mvarSide
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Side")
                Side = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarSide = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Side")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The angle is kept as text, so for example "90" and "90.0" remain different values in this
    ''' class.
    ''' </summary>
    Public Property Rotation() As String
        Get
            Try
                Rotation = mvarRotation
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Rotation")
                Rotation = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarRotation = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Rotation")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' YLoc and XLoc are independent strings with no pairing check, so one can be set while the
    ''' other is still Nothing.
    ''' </summary>
    Public Property YLoc() As String
        Get
            Try
                YLoc = mvarYLoc
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Y Loc")
                YLoc = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarYLoc = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Y Loc")
            End Try
        End Set
    End Property
    Public Property XLoc() As String
        Get
            Try
                XLoc = mvarXLoc
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get X Loc")
                XLoc = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarXLoc = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let X Loc")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The text is stored as given, so a non-numeric count is kept without error.
    ''' </summary>
    Public Property NumberOfPins() As String
        Get
            Try
                NumberOfPins = mvarNumberOfPins
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Number Of Pins")
                NumberOfPins = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarNumberOfPins = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Number Of Pins")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' NTol and PTol are separate strings. Nothing keeps them consistent with each other or with
    ''' Value.
    ''' </summary>
    Public Property NTol() As String
        Get
            Try
                NTol = mvarNTol
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get N Tol")
                NTol = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarNTol = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let N Tol")
            End Try
        End Set
    End Property
    Public Property PTol() As String
        Get
            Try
                PTol = mvarPTol
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get P Tol")
                PTol = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarPTol = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let P Tol")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Inside the setter, the lowercase value is the setter parameter, so the assignment copies the
    ''' caller's text into mvarValue. In the getter, Value names the property's return variable.
    ''' </summary>
    Public Property Value() As String
        Get
            Try
                Value = mvarValue
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Value")
                Value = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarValue = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Value")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The brackets only escape the identifier; the stored text lives in mvarPackage like any other
    ''' field.
    ''' </summary>
    Public Property [Package]() As String
        Get
            Try
                [Package] = mvarPackage
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Package")
                [Package] = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarPackage = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Package")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Stored as free text rather than a flag, unlike Test and Exclude.
    ''' </summary>
    Public Property BoundaryScan() As String
        Get
            Try
                BoundaryScan = mvarBoundaryScan
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Boundary Scan")
                BoundaryScan = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarBoundaryScan = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Boundary Scan")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' Part number, geometry name and device class are kept verbatim, with no lookup or validation
    ''' against any library here.
    ''' </summary>
    Public Property PartNumber() As String
        Get
            Try
                PartNumber = mvarPartNumber
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Part Number")
                PartNumber = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarPartNumber = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Part Number")
            End Try
        End Set
    End Property
    Public Property GeometryName() As String
        Get
            Try
                GeometryName = mvarGeometryName
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Geometry Name")
                GeometryName = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarGeometryName = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Geometry Name")
            End Try
        End Set
    End Property
    Public Property DeviceClass() As String
        Get
            Try
                DeviceClass = mvarDeviceClass
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Device Class")
                DeviceClass = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarDeviceClass = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Device Class")
            End Try
        End Set
    End Property
    ''' <summary>
    ''' The reference designator gets no special handling: nothing here enforces that it is
    ''' non-empty or unique among components.
    ''' </summary>
    Public Property RefDes() As String
        Get
            Try
                RefDes = mvarRefDes
            Catch e As System.Exception
                DisplayError("LanmeRo", "Boards Get Ref Des")
                RefDes = ""
            End Try
        End Get
        Set(ByVal value As String)
            Try
                mvarRefDes = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Ref Des")
            End Try
        End Set
	End Property
	
    ''' <summary>
    ''' Read and written directly, with no string conversion.
    ''' </summary>
    Public Property Exclude() As Boolean
        Get
            Try
                Exclude = mvarExclude
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Get Exclude")
                Exclude = False
            End Try
        End Get
        Set(ByVal value As Boolean)
            Try
                mvarExclude = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Exclude")
            End Try
        End Set
    End Property
	
	''' <summary>
	''' Callers can add pins as soon as they read this property, because the getter supplies an
	''' empty Pins when none exists. The Catch branch returns Nothing instead.
	''' </summary>
	Public Property Pins() As Pins
        Get
            Try
                ' Creation on demand also applies after Pins has been set to Nothing, so the next
                ' read returns a new empty Pins rather than Nothing.
                If mvarPins Is Nothing Then
                    mvarPins = New Pins
                End If
                Pins = mvarPins
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Let Pins")
                Pins = Nothing
            End Try
        End Get
        Set(ByVal value As Pins)
            Try
                ' Pins is a reference type, since the getter tests it with Is Nothing, so this
                ' stores the caller's object itself. Changes made through either reference are
                ' seen by both.
                mvarPins = value
            Catch e As Exception
                DisplayError("LanmeRo", "Boards Get Pins")
            End Try
        End Set
	End Property

End Class
