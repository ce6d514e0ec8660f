Option Strict On

Imports System
Imports System.Runtime.InteropServices

''' <summary>
''' As a Module, every enum, constant and declaration below is shared and reachable without
''' qualification by code that imports StimulusControl. Nothing here holds state: all context lives
''' in the file handles and waveform references the library hands back through ByRef parameters.
''' </summary>
Module niHWS

	''' <summary>
	''' Origins for niHWS_Seek. A value outside 0 to 2 is rejected with kNIHWSInvalidRelativeTo. The
	''' offset applied from the origin may not be negative and may not carry the position past the
	''' waveform length, or kNIHWSSOffsetMakesPositionOutOfBounds follows.
	''' </summary>
	Public Enum tHWS_RelativeTo
        niHWS_Val_Start = 0 ' Start 
        niHWS_Val_End = 1 ' End 
        niHWS_Val_CurrentPosition = 2 ' Current Position 
	End Enum

	''' <summary>
	''' Attribute IDs for niHWS_GetGroupStringAttribute and niHWS_SetGroupStringAttribute. Every
	''' value is text, including the timestamp, whose format the library can reject with
	''' kNIHWSInvalidTimestamp. A stored timestamp it cannot parse comes back empty, with
	''' kNIHWSInvalidTimestampInFile.
	''' </summary>
	Public Enum tHWS_GroupStringAttributes
        niHWS_Attr_GroupNote = 0 ' Note 
        niHWS_Attr_Technician = 1 ' Technician 
        niHWS_Attr_Project = 2 ' Project 
        niHWS_Attr_GroupTimestamp = 3 ' Group Timestamp 
	End Enum

	''' <summary>
	''' Passed to niHWS_OpenFile. A missing file that the chosen mode cannot create yields
	''' kNIHWSFileDoesNotExist_BadPermissions, and that message suggests ReadWriteCreateNew. An
	''' existing file that cannot take the mode yields kNIHWSFileAlreadyExists_BadPermissions. Any
	''' other number reports kNIHWSInvalidPermissions and is opened read only.
	''' </summary>
	Public Enum tHWS_FilePermissions
        niHWS_Val_ReadOnly = 0 ' Read Only 
        niHWS_Val_ReadWriteExisting = 1 ' Read Write Existing 
        niHWS_Val_ReadWriteCreateNew = 2 ' Read Write Create New 
        niHWS_Val_ReadWriteCreateNewAlways = 3 ' Read Write Create New Always 
	End Enum

	''' <summary>
	''' Per-waveform text attributes for niHWS_GetWfmStringAttribute and
	''' niHWS_SetWfmStringAttribute. ValidSignals has the same value 6 as
	''' niHWS_Attr_DynamicChannelList below. Setting ValidSignals on a DWDT or analog waveform is
	''' refused with kNIHWSCannotSetVSForDWDTOrAnalogWaveforms.
	''' </summary>
	Public Enum tHWS_WfmStringAttributes
        niHWS_Attr_WfmNote = 0 ' Note 
        niHWS_Attr_XAxisLabel = 1 ' X Axis Label 
        niHWS_Attr_YAxisLabel = 2 ' Y Axis Label 
        niHWS_Attr_XAxisUnits = 3 ' X Axis Units 
        niHWS_Attr_YAxisUnits = 4 ' Y Axis Units 
        niHWS_Attr_WfmName = 5 ' Waveform Name 
        niHWS_Attr_ValidSignals = 6 ' Valid Signals 
        niHWS_Attr_WfmTimestamp = 7 ' Waveform Timestamp 
	End Enum

	''' <summary>
	''' Read through niHWS_GetWfmI32Attribute into an Integer. NumRows and NumSignals describe 2D and
	''' DWDT shapes, and the library rejects counts that do not divide the waveform size evenly
	''' (kNIHWSInvalidNumberOfRows, kNIHWSInvalidNumberOfSignals). For example, a size of 400 allows
	''' 4 rows of 100, but 3 rows fails.
	''' </summary>
	Public Enum tHWS_WfmI32Attributes
        niHWS_Attr_YAxisDataType = 0 ' Y Axis Data Type 
        niHWS_Attr_IOType = 1 ' Type 
        niHWS_Attr_ScalingType = 2 ' Scaling Type 
        niHWS_Attr_WaveformSize = 3 ' Waveform Size 
        niHWS_Attr_NumRows = 4 ' NumRows 
        niHWS_Attr_NumSignals = 5 ' NumSignals 
	End Enum

	''' <summary>
	''' The I64, I32 and F64 attribute sets each start at 0, so the same integer names a different
	''' attribute in each set. The enum type of the parameter selects the set. Under Option Strict
	''' On, a value from one set cannot reach another set's parameter without an explicit cast.
	''' </summary>
	Public Enum tHWS_WfmI64Attributes
        niHWS_Attr_WaveformSizeI64 = 0 ' Waveform Size 
	End Enum

	''' <summary>
	''' Read through niHWS_GetWfmF64Attribute and written through niHWS_SetWfmF64Attribute.
	''' Attributes that cannot be written return kNIHWSAttributeIsReadOnly. The message for
	''' kNIHWSEntireWaveformCannotFitInProvidedBuffer points to this attribute set for learning how
	''' much storage a full read needs.
	''' </summary>
	Public Enum tHWS_WfmF64Attributes
        niHWS_Attr_XAxisStart = 0 ' X Axis Start 
        niHWS_Attr_XAxisIncrement = 1 ' X Axis Increment 
        niHWS_Attr_WaveformSizeF64 = 2 ' Waveform Size 
        niHWS_Attr_WfmYAxisMin = 3 ' Y Axis Min 
        niHWS_Attr_WfmYAxisMax = 4 ' Y Axis Max 
	End Enum

	''' <summary>
	''' The only per-signal attribute, addressed by signalIndex in the DigitalSignal string
	''' functions. kNIHWSSignalIndexIsInvalid bounds the index by the file's signal count.
	''' kNIHWSCannotWriteSignalAttrToEmptyWfm refuses a set while the DWDT waveform is empty.
	''' </summary>
	Public Enum tHWS_DigitalSignalStringAttributes
        niHWS_Attr_SignalName = 0 ' Signal Name 
	End Enum

	''' <summary>
	''' Stored element types. A write whose buffer type differs from the stored type fails with
	''' kNIHWSWriteDataTypeDoesNotMatchWfmDataType. F64 data refuses digital reads and integer reads
	''' (kNIHWSCannotPerformDigitalReadOnFloatData, kNIHWSCannotPerformIntegerReadOnFloatData). DWDT
	''' holds the NI_DIO states and goes through the WDT functions.
	''' </summary>
	Public Enum tHWS_DataType
        niHWS_Val_DataTypeI8 = 0 ' I8 
        niHWS_Val_DataTypeI16 = 1 ' I16 
        niHWS_Val_DataTypeI32 = 2 ' I32 
        niHWS_Val_DataTypeF64 = 3 ' F64 
        niHWS_Val_DataTypeU32 = 4 ' U32 
        niHWS_Val_DataTypeDWDT = 5 ' DWDT 
        niHWS_Val_DataTypeU8 = 6 ' U8 
        niHWS_Val_DataTypeU16 = 7 ' U16 
	End Enum

	''' <summary>
	''' Polynomial is the only scaling kind listed. Its coefficients move through
	''' niHWS_GetScalingCoefficients and niHWS_SetScalingCoefficients, and a bad count returns
	''' kNIHWSInvalidNumberOfCoefficients.
	''' </summary>
	Public Enum tHWS_ScalingType
        niHWS_Val_Polynomial = 0 ' Polynomial 
	End Enum

	''' <summary>
	''' Analog versus digital decides which read and write family a waveform accepts; crossing
	''' families returns a code from -21527 to -21530. Unknown corresponds to kNIHWSUnknownDataType,
	''' reported when neither the I/O type nor the data type can be identified.
	''' </summary>
	Public Enum tHWS_IOType
        niHWS_Val_Analog = 0 ' Analog 
        niHWS_Val_Digital = 1 ' Digital 
        niHWS_Val_Unknown = 2 ' Unknown 
	End Enum

	''' <summary>
	''' Sets the order of the numSignals × numSamples bytes in a WDT buffer. For example, 3 signals
	''' of 4 samples fill 12 bytes under either layout; only the grouping changes. A read must name
	''' the layout the file already holds, or kNIHWSDataLayoutsDoNotMatch follows.
	''' </summary>
	Public Enum tHWS_DigitalWDTDataLayout
        niHWS_Val_GroupBySample = 0 ' Group By Sample 
        niHWS_Val_GroupBySignal = 1 ' Group By Signal 
	End Enum

    ''' <summary>
    ''' These eight values are the set that kNIHWSDWDTDataValueNotSupported lists as allowed in DWDT
    ''' data (0, 1, Z, L, H, X, T, V). Any unsupported value is stored as X, which is NI_DIO_X = 5.
    ''' </summary>
    Public Const NI_DIO_0 As Integer = 0 ' 0 is a DIO value 
    Public Const NI_DIO_1 As Integer = 1 ' 1 is a DIO value 
    Public Const NI_DIO_Z As Integer = 2 ' High-Z is a DIO value 
    Public Const NI_DIO_L As Integer = 3 ' Low pull-down is a DIO value 
    Public Const NI_DIO_H As Integer = 4 ' High pull-up is a DIO value 
    Public Const NI_DIO_X As Integer = 5 ' Don't care is a DIO value 
    Public Const NI_DIO_T As Integer = 6 ' Low-to-high transition is a DIO value 
    Public Const NI_DIO_V As Integer = 7 ' High-to-low transition is a DIO value 

	' Return codes (also known as errors and warnings)
    Public Const kNIHWSSuccess As Integer = 0 ' The VI completed successfully 
    ''' <summary>
    ''' HWS codes count downward from this offset, so the nth library code is -21500 - n:
    ''' kNIHWSGroupDoesNotExist is n = 8, giving -21508. Not every negative return aborts the call.
    ''' kNIHWSInvalidCompressionLevel and kNIHWSInvalidPermissions report that a default was used
    ''' instead.
    ''' </summary>
    Public Const kNIHWSStatusOffset As Integer = -21500 ' Offset for HWS specific errors and warnings 
    Public Const kNIHWSFileAlreadyExists_BadPermissions As Integer = -21500 ' File already exists and cannot be opened with the specified permissions. 
    Public Const kNIHWSFileDoesNotExist_BadPermissions As Integer = -21501 ' File does not exist and cannot be opened with the specified permissions.  Try using Read Write Create New File. 
    Public Const kNIHWSInvalidFileHandle As Integer = -21502 ' Invalid File Handle. 
    Public Const kNIHWSErrorDuringFileOpen As Integer = -21503 ' An error occurred when opening the file with the specified permissions. 
    Public Const kNIHWSErrorClosingFile As Integer = -21504 ' An error occurred when closing the file. 
    ''' <summary>
    ''' Returned by niHWS_GetGroupName and niHWS_GetWfmName when the name is longer than the
    ''' groupNameSize or wfmNameSize the caller passed. The caller's string must therefore be at
    ''' least that many characters before the call.
    ''' </summary>
    Public Const kNIHWSGroupNameStringIsTooSmall As Integer = -21505 ' The Group Name string is too small to store the group name.  Try increasing the string size. 
    Public Const kNIHWSWfmNameStringIsTooSmall As Integer = -21506 ' The waveform name string is too small to store the waveform name.  Try increasing the string size. 
    ''' <summary>
    ''' Group-name rules shared by every call taking groupName. Omitting the name works only when
    ''' the file holds a single group; otherwise this code is returned. A named group that is not
    ''' present gives kNIHWSGroupDoesNotExist. Waveform names follow the same pattern with
    ''' kNIHWSWfmNameIsNULLButMoreThanOneWfmExists.
    ''' </summary>
    Public Const kNIHWSGroupNameIsNULLButMoreThanOneGroupExists As Integer = -21507 ' Group Name is NULL but more than one group exists in this file.  A group name must be passed in. 
    Public Const kNIHWSGroupDoesNotExist As Integer = -21508 ' Group does not exist.  Try passing NULL for group name if there is only one group in this file. 
    Public Const kNIHWSFileStructureIsInvalid As Integer = -21509 ' File is invalid.  You can look at the file with the HDF Viewer. 
    Public Const kNIHWSWfmNameCannotBeNULLOrEmpty As Integer = -21510 ' Waveform name cannot be NULL or an empty string. 
    Public Const kNIHWSInvalidNumberOfCoefficients As Integer = -21511 ' The number of coefficients for scaling information was invalid. 
    Public Const kNIHWSWaveformRefWasNotFound As Integer = -21512 ' Waveform reference was not found. 
    Public Const kNIHWSFileIsReadOnly As Integer = -21513 ' File is read only and thus not modifiable. 
    Public Const kNIHWSWaveformNameAlreadyExists As Integer = -21514 ' The waveform name already exists can not continue with requested operation. 
    Public Const kNIHWSWfmRefDoesNotExist As Integer = -21515 ' Waveform reference does not exist. 
    Public Const kNIHWSWaveformNameWasNotFound As Integer = -21516 ' The waveform name was not found with the given conditions. 
    ''' <summary>
    ''' niHWS_NewWfmReference and niHWS_GetWfmReference are the calls that produce the wfmReference
    ''' every read, write, seek and attribute call takes.
    ''' </summary>
    Public Const kNIHWSInvalidWfmReference As Integer = -21517 ' Invalid waveform reference.  To create with niHWS_NewWfmReference. 
    Public Const kNIHWSUnsupportedType As Integer = -21518 ' The given type is unsupported. 
    Public Const kNIHWSAttributeDoesNotExist As Integer = -21519 ' The specified attribute does not exist. 
    Public Const kNIHWSAllocStringSizeIsTooSmall As Integer = -21520 ' The attribute string size must be larger than 0. 
    Public Const kNIHWSUnknownDataType As Integer = -21521 ' IOType and DataType could not be identified. 
    Public Const kNIHWSInvalidRelativeTo As Integer = -21522 ' The relativeTo parameter is not one of the valid values. 
    Public Const kNIHWSNULLOutputParameter As Integer = -21523 ' The given parameter passed is NULL and cannot be NULL 
    Public Const kNIHWSSOffsetMakesPositionOutOfBounds As Integer = -21524 ' The offset cannot be negative and cannot exceed waveform length. 
    Public Const kNIHWSReadIsOutOfBounds As Integer = -21525 ' The overrun read parameter is not applicable to a Digital Waveform. The read is out of bounds. The read position cannot be greater than the number of samples in the waveform. 
    Public Const kNIHWSMoreThanNumCoeffsStoredForScaling As Integer = -21526 ' Requested number of coefficients is less than number of coefficients stored for scaling information. 
    Public Const kNIHWSWaveformIsDigitalCannotPerformAnalogRead As Integer = -21527 ' Cannot perform analog read on a digital waveform. 
    Public Const kNIHWSWaveformIsDigitalCannotPerformAnalogWrite As Integer = -21528 ' Cannot perform analog write on a digital waveform. 
    Public Const kNIHWSWaveformIsAnalogCannotPerformDigitalRead As Integer = -21529 ' Cannot perform digital read on an analog waveform. 
    Public Const kNIHWSWaveformIsAnalogCannotPerformDigitalWrite As Integer = -21530 ' Cannot perform digital write on an analog waveform. 
    Public Const kNIHWSCannotPerformDigitalReadOnFloatData As Integer = -21531 ' Cannot perform digital read on float data. 
    Public Const kNIHWSCannotPerformDigitalWriteOnFloatData As Integer = -21532 ' Cannot perform digital write on float data. 
    Public Const kNIHWSDataSetDoesNotExist As Integer = -21533 ' The requested waveform data could not be found. Possibly corrupted file. 
    Public Const kNIHWSInvalidTimestamp As Integer = -21534 ' The format of the timestamp is invalid. 
    Public Const kNIHWSUnsupportedWaveform_TwoImplicitAxes As Integer = -21535 ' Cannot operate on an analog waveform with two implicit axes. 
    Public Const kNIHWSErrorDuringFileModify As Integer = -21536 ' There was an error modifying the file. 
    Public Const kNIHWSAttributeIsReadOnly As Integer = -21537 ' The file or waveform attribute is read only and cannot be modified. 
    ''' <summary>
    ''' Group indexes are 1-based. With 3 groups, groupIndex may be 1, 2 or 3, while 0 or 4 returns
    ''' this code. wfmIndex in niHWS_GetWfmName follows the same rule within a group.
    ''' </summary>
    Public Const kNIHWSInvalidGroupIndexForGetGroupName As Integer = -21538 ' The group index parameter must be greater than 0 and less than or equal to number of groups in the file. 
    Public Const kNIHWSInvalidWfmIndexForGetWfmName As Integer = -21539 ' The wfmIndex parameter must be greater than 0 and less than or equal to number of waveforms in a group. 
    Public Const kNIHWSWfmNameIsNULLButMoreThanOneWfmExists As Integer = -21540 ' The name parameter is NULL but more than one waveform exists in the group. 
    Public Const kNIHWSErrorDuringWfmRefCreation As Integer = -21541 ' Error occurred when trying to create the waveform reference. 
    Public Const kNIHWSAttributeCannotBeNULL As Integer = -21542 ' A string attribute to be set cannot be NULL. 
    Public Const kNIHWSDynamicChannelListCannotBeEmpty As Integer = -21543 ' The dynamic channel list cannot be empty. 
    Public Const kNIHWSDynamicChannelListStringInvalid As Integer = -21544 ' The dynamic channel list string is invalid. 
    Public Const kNIHWSCouldNotRetrieveHDF5VersionNumber As Integer = -21545 ' The hdf5 version number could not be determined at runtime. Waveform storage and modification are disabled. 
    Public Const kNIHWSHDF5WrongVersion As Integer = -21546 ' The hdf5 version at runtime is incompatible. Waveform storage and modification are disabled. 
    Public Const kNIHWSZLibCouldNotBeFoundOrWrongVersion As Integer = -21547 ' ZLib could not be located or is incompatible. ZLib is required for waveform modification and compression. Waveform modification and compression are disabled. 
    ''' <summary>
    ''' Applies to the compressionLevel parameter of niHWS_NewWfmReference and the Store functions.
    ''' Valid levels are 0 to 9; anything else stores with the default level and reports this code.
    ''' </summary>
    Public Const kNIHWSInvalidCompressionLevel As Integer = -21548 ' The compression level requested was not in the range 0 to 9.  Default was used. 
    Public Const kNIHWSMemoryAllocationFailed As Integer = -21549 ' Memory allocation failed. 
    Public Const kNIHWSCannotPerformIntegerReadOnFloatData As Integer = -21550 ' Cannot perform integer read on float data. 
    Public Const kNIHWSPathCannotBeNULLOrEmpty As Integer = -21551 ' The path string is an empty string or NULL path string passed. 
    Public Const kNIHWSWriteDataTypeDoesNotMatchWfmDataType As Integer = -21552 ' The type of data buffer does not match the type of data in the waveform. 
    Public Const kNIHWSAttributeAppliesOnlyToDigitalWaveforms As Integer = -21553 ' The set attribute applies only to digital waveforms. 
    Public Const kNIHWSAttributeAppliesOnlyToAnalogWaveforms As Integer = -21554 ' The set attribute applies only to analog waveforms. 
    Public Const kNIHWSOnlyOneUnnamedWfmPerGroup As Integer = -21555 ' A group cannot contain more than one waveform with a NULL name. 
    Public Const kNIHWSUnableToLocateErrorResources As Integer = -21556 ' Error message strings could not be found. 
    Public Const kNIHWSErrorCodeOutOfRange As Integer = -21557 ' The requested error code is not in the range of recognized error codes. 
    Public Const kNIHWSCannotConvertData As Integer = -21558 ' The requested type conversion cannot be performed. 
    Public Const kNIHWSNumberOfRowsDoesNotMatch As Integer = -21559 ' The number of rows does not match the number of rows in the file. 
    Public Const kNIHWSInvalidNumberOfRows As Integer = -21560 ' The number of rows is invalid.  The number of rows parameter must evenly divide into the size of the waveform. 
    ''' <summary>
    ''' A Retrieve or read buffer smaller than the whole waveform returns this code. For example, a
    ''' 1000-sample waveform needs a wfmBufferSize of at least 1000 in the Retrieve functions.
    ''' </summary>
    Public Const kNIHWSEntireWaveformCannotFitInProvidedBuffer As Integer = -21561 ' The allocated storage is not large enough to accommodate the waveform.  Specify NULL for pWaveform to obtain needed storage size.  See niHWS GetWfmF64Attribute. 
    Public Const kNIHWSAttributeExistsButIsOfWrongType As Integer = -21562 ' The actual type of an attribute does not match the user specified type. 
    Public Const kNIHWSNumberOfSignalsDoNotMatch As Integer = -21563 ' The number of signals does not match the number of signals in the file. 
    Public Const kNIHWSSamplesToReadCannotBeNegative As Integer = -21564 ' The number of samples to read must be non-negative value. 
    Public Const kNIHWSCannotSetVSForDWDTOrAnalogWaveforms As Integer = -21565 ' The Valid Signals attribute cannot be set for a DWDT waveform or an analog waveform. 
    ''' <summary>
    ''' A waveform with DIO channels mapped refuses writes until its string attributes are cleared
    ''' through niHWS_SetWfmStringAttribute. The message names the valid-signals value and the DWDT
    ''' channel list, which is the attribute ID niHWS_Attr_DynamicChannelList holds.
    ''' </summary>
    Public Const kNIHWSCannotPerformWriteOnMappedWaveforms As Integer = -21566 ' Write operation cannot be performed on a waveform with DIO channels mapped. Use niHWS_SetWfmStringAttribute() to set the DC VS value to an empty string and DWDT channel list value to NULL. 
    ''' <summary>
    ''' 2D digital data must go through niHWS_ReadDigital2DU8, niHWS_ReadDigital2DU16 or
    ''' niHWS_ReadDigital2DU32. The 1D digital readers refuse it with this code.
    ''' </summary>
    Public Const kNIHWSCannotReadDigital2DDataWith1DRead As Integer = -21567 ' A Digital 2D waveform data cannot be read with niHWS_ReadDigitalWDT() or niHWS_ReadDigital16U() function. The 2D read VIs must be used to read the data. 
    Public Const kNIHWSCannotReadWaveformCreatedWithNewerVersions As Integer = -21568 ' Cannot read a waveform stored by newer versions of LabVIEW. 
    Public Const kNIHWSNoValidGroupsFound As Integer = -21569 ' The file does not contain any valid, readable waveform groups.  Try DAQmxConvertTDMSFile.vi to convert to current NI-HWS format. 
    Public Const kNIHWSNoValidWaveformsFound As Integer = -21570 ' The file does not contain any valid, readable waveforms.  You can look at the file with the HDF Viewer. 
    Public Const kNIHWSSamplesToWriteCannotBeNegative As Integer = -21571 ' The number of samples to write must be a non-negative value. 
    Public Const kNIHWSInvalidTimestampInFile As Integer = -21572 ' The timestamp read from the file is in an invalid format. Timestamp is present but will be returned as a empty string. 
    Public Const kNIHWSDWDTDataValueNotSupported As Integer = -21573 ' The value in the specified cell is not supported by the DWDT file format.  The allowed values are 0, 1, Z, L, H, X, T, V.  The file value for an unsupported value will always be “X”. 
    Public Const kNIHWSMappedBitIsOutsideReadDataWidth As Integer = -21574 ' The channel mapped to this bit in the group of waveforms is outside the range of the data you are reading.  This channel will read as 0.  Pass -1 in for readDataWidth to read all the data in the file. 
    Public Const kNIHWSCannotTruncateUnmappedData As Integer = -21575 ' You may only read -1 bits of a waveform that was mapped to more than 32 DIO lines.  Pass -1 in for readDataWidth to read all the data in the file. 
    Public Const kNIHWSInvalidParameterCombination As Integer = -21576 ' The combination of parameters is invalid. 
    Public Const kNIHWSInvalidPermissions As Integer = -21577 ' The permissions requested were invalid.  The application will default to read only if invalid permissions are passed. 
    Public Const kNIHWSInvalidNumberOfSignals As Integer = -21578 ' The number of signals is invalid. The number of signals parameter must evenly divide into the size of the waveform. 
    Public Const kNIHWSDataLayoutsDoNotMatch As Integer = -21579 ' The DWDT layout specified does not match the layout in which the file contains the waveform. 
    ''' <summary>
    ''' Writes append only to the newest version of a waveform. This code is returned when the
    ''' reference points to an older version.
    ''' </summary>
    Public Const kNIHWSCannotAppendToVersionOfExistingWaveform As Integer = -21580 ' Can only append to newest version of existing waveform.  Use niHWS_GetWfmReference with version = -1 to get the newest version. 
    Public Const KNIHWSSignalIndexIsInvalid As Integer = -21581 ' The signal index is invalid.  It must be greater than 0 and less than the number of signals in the file. 
    Public Const KNIHWSCannotWriteSignalAttrToEmptyWfm As Integer = -21582 ' The signal attribute cannot be set for an empty DWDT waveform.  Check the DataLayout option or the number of signal parameter. 
    Public Const KNIWHSUserCanceledAction As Integer = -21583 ' The user canceled the action. Make sure files are unlocked before you try again. 
    ''' <summary>
    ''' Because the codes descend, the first valid error is the numerically largest and the last is
    ''' the smallest. A range test must be kNIHWSValidLastError &lt;= code &lt;=
    ''' kNIHWSValidFirstError: -21540 passes, while -21584 and -21499 both fail.
    ''' </summary>
    Public Const kNIHWSValidFirstError As Integer = -21500
    Public Const kNIHWSValidLastError As Integer = -21583

    ''' <summary>
    ''' Kept outside tHWS_WfmStringAttributes, yet it holds the same value as
    ''' niHWS_Attr_ValidSignals, so both reach the native side as 6. With Option Strict On, passing
    ''' it to niHWS_SetWfmStringAttribute requires CType(niHWS_Attr_DynamicChannelList,
    ''' tHWS_WfmStringAttributes).
    ''' </summary>
    Public Const niHWS_Attr_DynamicChannelList As Integer = 6 ' Dynamic Channel List

	'VI Function Declarations
	Public Declare Function niHWS_OpenFile Lib "nihwsu.dll" Alias "#57" (ByVal filePath As String, ByVal permissions As tHWS_FilePermissions, ByRef fileHandle As Integer) As Integer
	''' <summary>
	''' Each Alias "#n" binds by export ordinal rather than by name, so the number must match the
	''' library's export for that function. This call releases a handle from niHWS_OpenFile.
	''' Failures report kNIHWSErrorClosingFile or kNIHWSInvalidFileHandle.
	''' </summary>
	Public Declare Function niHWS_CloseFile Lib "nihwsu.dll" Alias "#6" (ByVal fileHandle As Integer) As Integer
	''' <summary>
	''' Gives the upper bound for groupIndex in niHWS_GetGroupName. For example, a count of 3 means
	''' indexes 1 to 3.
	''' </summary>
	Public Declare Function niHWS_GetNumberOfGroups Lib "nihwsu.dll" Alias "#15" (ByVal fileHandle As Integer, ByRef numberOfGroups As Integer) As Integer
	''' <summary>
	''' Gives the upper bound for wfmIndex in niHWS_GetWfmName. The groupName follows the same rule
	''' as elsewhere: it may be omitted only when the file has one group.
	''' </summary>
	Public Declare Function niHWS_GetNumberOfWaveforms Lib "nihwsu.dll" Alias "#16" (ByVal fileHandle As Integer, ByVal groupName As String, ByRef numberOfWaveforms As Integer) As Integer
	''' <summary>
	''' The caller supplies groupName pre-sized to at least groupNameSize characters, and the
	''' library writes the name into it. A name longer than groupNameSize returns
	''' kNIHWSGroupNameStringIsTooSmall.
	''' </summary>
	Public Declare Function niHWS_GetGroupName Lib "nihwsu.dll" Alias "#11" (ByVal fileHandle As Integer, ByVal groupIndex As Integer, ByVal groupNameSize As Integer, ByVal groupName As String) As Integer
	''' <summary>
	''' Same pattern as niHWS_GetGroupName, but one level down: wfmIndex counts from 1 within
	''' groupName, and wfmName must be at least wfmNameSize long.
	''' </summary>
	Public Declare Function niHWS_GetWfmName Lib "nihwsu.dll" Alias "#22" (ByVal fileHandle As Integer, ByVal groupName As String, ByVal wfmIndex As Integer, ByVal wfmNameSize As Integer, ByVal wfmName As String) As Integer
	''' <summary>
	''' Creates a waveform under fileHandle and returns its reference. A file opened ReadOnly gives
	''' kNIHWSFileIsReadOnly, and a name already present gives kNIHWSWaveformNameAlreadyExists.
	''' compressionLevel outside 0 to 9 falls back to the default.
	''' </summary>
	Public Declare Function niHWS_NewWfmReference Lib "nihwsu.dll" Alias "#56" (ByVal fileHandle As Integer, ByVal groupName As String, ByVal wfmName As String, ByVal compressionLevel As Integer, ByRef wfmReference As Integer) As Integer
	''' <summary>
	''' Opens an existing waveform for reading, seeking or appending. An unmatched name returns
	''' kNIHWSWaveformNameWasNotFound.
	''' </summary>
	Public Declare Function niHWS_GetWfmReference Lib "nihwsu.dll" Alias "#23" (ByVal fileHandle As Integer, ByVal groupName As String, ByVal wfmName As String, ByRef wfmReference As Integer) As Integer
	''' <summary>
	''' wfmBuffer takes one element by reference, so the native side receives the address of the
	''' caller's first buffer element. numSamplesToRead must not exceed the room after that element.
	''' actualSamplesRead reports how many were filled, and a negative request returns
	''' kNIHWSSamplesToReadCannotBeNegative.
	''' </summary>
	Public Declare Function niHWS_ReadDigitalU8 Lib "nihwsu.dll" Alias "#67" (ByVal wfmReference As Integer, ByVal numSamplesToRead As Integer, ByRef wfmBuffer As Byte, ByRef actualSamplesRead As Integer) As Integer
	''' <summary>
	''' Counts here are per row. The buffer needs rows × numSamplesToReadPerRow elements, with the
	''' row count from the NumRows attribute: 4 rows read 100 at a time need 400.
	''' </summary>
	Public Declare Function niHWS_ReadDigital2DU8 Lib "nihwsu.dll" Alias "#64" (ByVal wfmReference As Integer, ByVal numSamplesToReadPerRow As Integer, ByRef wfmBuffer As Byte, ByRef actualSamplesReadPerRow As Integer) As Integer
	Public Declare Function niHWS_ReadDigitalU16 Lib "nihwsu.dll" Alias "#65" (ByVal wfmReference As Integer, ByVal numSamplesToRead As Integer, ByRef wfmBuffer As Short, ByRef actualSamplesReadPerRow As Integer) As Integer
	Public Declare Function niHWS_ReadDigital2DU16 Lib "nihwsu.dll" Alias "#62" (ByVal wfmReference As Integer, ByVal numSamplesToReadPerRow As Integer, ByRef wfmBuffer As Short, ByRef actualSamplesReadPerRow As Integer) As Integer
	Public Declare Function niHWS_ReadDigitalU32 Lib "nihwsu.dll" Alias "#66" (ByVal wfmReference As Integer, ByVal numSamplesToRead As Integer, ByRef wfmBuffer As Integer, ByRef actualSamplesRead As Integer) As Integer
	Public Declare Function niHWS_ReadDigital2DU32 Lib "nihwsu.dll" Alias "#63" (ByVal wfmReference As Integer, ByVal numSamplesToReadPerRow As Integer, ByRef wfmBuffer As Integer, ByRef actualSamplesReadPerRow As Integer) As Integer
	''' <summary>
	''' One byte per signal per sample, ordered by dataLayout. 2D digital data cannot be read here;
	''' it returns kNIHWSCannotReadDigital2DDataWith1DRead.
	''' </summary>
	Public Declare Function niHWS_ReadDigitalWDT Lib "nihwsu.dll" Alias "#68" (ByVal wfmReference As Integer, ByVal dataLayout As tHWS_DigitalWDTDataLayout, ByVal numSamplesToRead As Integer, ByRef wfmBuffer As Byte, ByRef actualSamplesReadPerRow As Integer) As Integer
	''' <summary>
	''' The analog readers, from here through niHWS_ReadAnalogI32, all refuse digital waveforms with
	''' kNIHWSWaveformIsDigitalCannotPerformAnalogRead. An integer reader used on F64 data returns
	''' kNIHWSCannotPerformIntegerReadOnFloatData.
	''' </summary>
	Public Declare Function niHWS_ReadAnalogF64 Lib "nihwsu.dll" Alias "#58" (ByVal wfmReference As Integer, ByVal numSamplesToRead As Integer, ByRef wfmBuffer As Double, ByRef actualSamplesReadPerRow As Integer) As Integer
	Public Declare Function niHWS_ReadAnalogI8 Lib "nihwsu.dll" Alias "#61" (ByVal wfmReference As Integer, ByVal numSamplesToRead As Integer, ByRef wfmBuffer As Byte, ByRef actualSamplesReadPerRow As Integer) As Integer
	Public Declare Function niHWS_ReadAnalogI16 Lib "nihwsu.dll" Alias "#59" (ByVal wfmReference As Integer, ByVal numSamplesToRead As Integer, ByRef wfmBuffer As Short, ByRef actualSamplesReadPerRow As Integer) As Integer
	Public Declare Function niHWS_ReadAnalogI32 Lib "nihwsu.dll" Alias "#60" (ByVal wfmReference As Integer, ByVal numSamplesToRead As Integer, ByRef wfmBuffer As Integer, ByRef actualSamplesReadPerRow As Integer) As Integer
	''' <summary>
	''' Moves the read/write position that niHWS_GetReadWritePosition reports. The offset is counted
	''' from relativeTo and is bounded by kNIHWSSOffsetMakesPositionOutOfBounds.
	''' </summary>
	Public Declare Function niHWS_Seek Lib "nihwsu.dll" Alias "#80" (ByVal wfmReference As Integer, ByVal relativeTo As tHWS_RelativeTo, ByVal offset As Integer) As Integer
	Public Declare Function niHWS_GetReadWritePosition Lib "nihwsu.dll" Alias "#17" (ByVal wfmReference As Integer, ByRef position As Integer) As Integer
	''' <summary>
	''' Writes numSamples elements beginning at the caller's first element. A negative count returns
	''' kNIHWSSamplesToWriteCannotBeNegative, and a buffer type that differs from the stored type
	''' returns kNIHWSWriteDataTypeDoesNotMatchWfmDataType.
	''' </summary>
	Public Declare Function niHWS_WriteDigitalU8 Lib "nihwsu.dll" Alias "#108" (ByVal wfmReference As Integer, ByVal numSamples As Integer, ByRef wfmData As Byte) As Integer
	''' <summary>
	''' wfmData holds numRows × numSamplesPerRow elements. When data already exists, numRows must
	''' equal the stored row count or kNIHWSNumberOfRowsDoesNotMatch is returned.
	''' </summary>
	Public Declare Function niHWS_WriteDigital2DU8 Lib "nihwsu.dll" Alias "#105" (ByVal wfmReference As Integer, ByVal numRows As Integer, ByVal numSamplesPerRow As Integer, ByRef wfmData As Byte) As Integer
	Public Declare Function niHWS_WriteDigitalU16 Lib "nihwsu.dll" Alias "#106" (ByVal wfmReference As Integer, ByVal numSamples As Integer, ByRef wfmData As Short) As Integer
	Public Declare Function niHWS_WriteDigital2DU16 Lib "nihwsu.dll" Alias "#103" (ByVal wfmReference As Integer, ByVal numRows As Integer, ByVal numSamplesPerRow As Integer, ByRef wfmData As Short) As Integer
	Public Declare Function niHWS_WriteDigitalU32 Lib "nihwsu.dll" Alias "#107" (ByVal wfmReference As Integer, ByVal numSamples As Integer, ByRef wfmData As Integer) As Integer
	Public Declare Function niHWS_WriteDigital2DU32 Lib "nihwsu.dll" Alias "#104" (ByVal wfmReference As Integer, ByVal numRows As Integer, ByVal numSamplesPerRow As Integer, ByRef wfmData As Integer) As Integer
	''' <summary>
	''' wfmData holds numSignals × numSamples bytes in dataLayout order. numSignals must match a
	''' waveform that already has data (kNIHWSNumberOfSignalsDoNotMatch), and the layout must match
	''' as well (kNIHWSDataLayoutsDoNotMatch).
	''' </summary>
	Public Declare Function niHWS_WriteDigitalWDT Lib "nihwsu.dll" Alias "#109" (ByVal wfmReference As Integer, ByVal dataLayout As tHWS_DigitalWDTDataLayout, ByVal numSignals As Integer, ByVal numSamples As Integer, ByRef wfmData As Byte) As Integer
	''' <summary>
	''' The analog writers, from here through niHWS_WriteAnalogI32, refuse digital waveforms with
	''' kNIHWSWaveformIsDigitalCannotPerformAnalogWrite.
	''' </summary>
	Public Declare Function niHWS_WriteAnalogF64 Lib "nihwsu.dll" Alias "#99" (ByVal wfmReference As Integer, ByVal numSamples As Integer, ByRef wfmData As Double) As Integer
	Public Declare Function niHWS_WriteAnalogI8 Lib "nihwsu.dll" Alias "#102" (ByVal wfmReference As Integer, ByVal numSamples As Integer, ByRef wfmData As Byte) As Integer
	Public Declare Function niHWS_WriteAnalogI16 Lib "nihwsu.dll" Alias "#100" (ByVal wfmReference As Integer, ByVal numSamples As Integer, ByRef wfmData As Short) As Integer
	Public Declare Function niHWS_WriteAnalogI32 Lib "nihwsu.dll" Alias "#101" (ByVal wfmReference As Integer, ByVal numSamples As Integer, ByRef wfmData As Integer) As Integer
	''' <summary>
	''' numCoeffs gives the capacity of coeffArray, and actualNumCoeffs returns how many
	''' coefficients are stored. If numCoeffs is smaller than the stored count,
	''' kNIHWSMoreThanNumCoeffsStoredForScaling is returned.
	''' </summary>
	Public Declare Function niHWS_GetScalingCoefficients Lib "nihwsu.dll" Alias "#18" (ByVal wfmReference As Integer, ByVal numCoeffs As Integer, ByRef coeffArray As Double, ByRef actualNumCoeffs As Integer) As Integer
	''' <summary>
	''' Stores numCoeffs coefficients read from coeffArray onward. A count the library considers
	''' invalid returns kNIHWSInvalidNumberOfCoefficients.
	''' </summary>
	Public Declare Function niHWS_SetScalingCoefficients Lib "nihwsu.dll" Alias "#84" (ByVal wfmReference As Integer, ByVal numCoeffs As Integer, ByRef coeffArray As Double) As Integer
	''' <summary>
	''' attributeVal must be pre-sized to at least stringSize characters. A stringSize of 0 or less
	''' returns kNIHWSAllocStringSizeIsTooSmall.
	''' </summary>
	Public Declare Function niHWS_GetGroupStringAttribute Lib "nihwsu.dll" Alias "#12" (ByVal wfmReference As Integer, ByVal groupName As String, ByVal attributeID As tHWS_GroupStringAttributes, ByVal stringSize As Integer, ByVal attributeVal As String) As Integer
	''' <summary>
	''' Takes the file handle, not a waveform reference. An omitted attributeVal returns
	''' kNIHWSAttributeCannotBeNULL.
	''' </summary>
	Public Declare Function niHWS_SetGroupStringAttribute Lib "nihwsu.dll" Alias "#82" (ByVal fileHandle As Integer, ByVal groupName As String, ByVal attributeID As tHWS_GroupStringAttributes, ByVal attributeVal As String) As Integer
	''' <summary>
	''' Follows the same stringSize contract as niHWS_GetGroupStringAttribute. An attribute never
	''' set returns kNIHWSAttributeDoesNotExist.
	''' </summary>
	Public Declare Function niHWS_GetWfmStringAttribute Lib "nihwsu.dll" Alias "#24" (ByVal wfmReference As Integer, ByVal attributeID As tHWS_WfmStringAttributes, ByVal stringSize As Integer, ByVal attributeVal As String) As Integer
	''' <summary>
	''' Setting ValidSignals on DWDT or analog data fails, and so does setting a read-only
	''' attribute. This call is also how mapping is cleared before writing, as the message for
	''' kNIHWSCannotPerformWriteOnMappedWaveforms describes.
	''' </summary>
	Public Declare Function niHWS_SetWfmStringAttribute Lib "nihwsu.dll" Alias "#86" (ByVal wfmReference As Integer, ByVal attributeID As tHWS_WfmStringAttributes, ByVal attributeVal As String) As Integer
	''' <summary>
	''' signalIndex must fall within the waveform's signal count, and attributeVal must hold
	''' stringSize characters.
	''' </summary>
	Public Declare Function niHWS_GetDigitalSignalStringAttribute Lib "nihwsu.dll" Alias "#9" (ByVal wfmReference As Integer, ByVal signalIndex As Integer, ByVal attributeID As tHWS_DigitalSignalStringAttributes, ByVal stringSize As Integer, ByVal attributeVal As String) As Integer
	''' <summary>
	''' Only digital waveforms with data accept this call. An empty DWDT waveform returns
	''' KNIHWSCannotWriteSignalAttrToEmptyWfm.
	''' </summary>
	Public Declare Function niHWS_SetDigitalSignalStringAttribute Lib "nihwsu.dll" Alias "#81" (ByVal wfmReference As Integer, ByVal signalIndex As Integer, ByVal attributeID As tHWS_DigitalSignalStringAttributes, ByVal attributeVal As String) As Integer
	''' <summary>
	''' A type mismatch returns kNIHWSAttributeExistsButIsOfWrongType. Analog-only or digital-only
	''' attributes on the wrong kind of waveform return -21553 or -21554.
	''' </summary>
	Public Declare Function niHWS_GetWfmI32Attribute Lib "nihwsu.dll" Alias "#20" (ByVal wfmReference As Integer, ByVal attributeID As tHWS_WfmI32Attributes, ByRef attributeVal As Integer) As Integer
	''' <summary>
	''' Reading WaveformSizeF64 here is the route named by
	''' kNIHWSEntireWaveformCannotFitInProvidedBuffer for sizing a buffer before a full read.
	''' </summary>
	Public Declare Function niHWS_GetWfmF64Attribute Lib "nihwsu.dll" Alias "#19" (ByVal wfmReference As Integer, ByVal attributeID As tHWS_WfmF64Attributes, ByRef attributeVal As Double) As Integer
	Public Declare Function niHWS_SetWfmF64Attribute Lib "nihwsu.dll" Alias "#85" (ByVal wfmReference As Integer, ByVal attributeID As tHWS_WfmF64Attributes, ByVal attributeVal As Double) As Integer
	''' <summary>
	''' Turns any return code into text in errorString, which must be pre-sized to stringSize
	''' characters. Codes outside -21500 to -21583 return kNIHWSErrorCodeOutOfRange, and missing
	''' message resources return kNIHWSUnableToLocateErrorResources.
	''' </summary>
	Public Declare Function niHWS_GetErrorString Lib "nihwsu.dll" Alias "#10" (ByVal errorCode As Integer, ByVal stringSize As Integer, ByVal errorString As String) As Integer
	''' <summary>
	''' A single call that opens a file, writes one waveform with rate, gain, offset and
	''' compression, and closes it, with no handle or reference left behind. overwriteExistingFile
	''' is a numeric flag passed as Integer.
	''' </summary>
	Public Declare Function niHWS_StoreAnalogWfmF64 Lib "nihwsu.dll" Alias "#88" (ByVal filePath As String, ByVal rate As Double, ByVal gain As Double, ByVal offset As Double, ByVal compressionLevel As Integer, ByVal numSamples As Integer, ByRef wfmData As Double, ByVal overwriteExistingFile As Integer) As Integer
	''' <summary>
	''' The counterpart of the matching Store call. It fills rate, gain and offset and copies up to
	''' wfmBufferSize samples. numSamplesInWfm reports the stored count, so a short buffer shows how
	''' much room the waveform needs.
	''' </summary>
	Public Declare Function niHWS_RetrieveAnalogWfmF64 Lib "nihwsu.dll" Alias "#69" (ByVal filePath As String, ByRef rate As Double, ByRef gain As Double, ByRef offset As Double, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Double, ByRef numSamplesInWfm As Integer) As Integer
	Public Declare Function niHWS_StoreAnalogWfmI8 Lib "nihwsu.dll" Alias "#91" (ByVal filePath As String, ByVal rate As Double, ByVal gain As Double, ByVal offset As Double, ByVal compressionLevel As Integer, ByVal numSamples As Integer, ByRef wfmData As Byte, ByVal overwriteExistingFile As Integer) As Integer
	Public Declare Function niHWS_RetrieveAnalogWfmI8 Lib "nihwsu.dll" Alias "#72" (ByVal filePath As String, ByRef rate As Double, ByRef gain As Double, ByRef offset As Double, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Byte, ByRef numSamplesInWfm As Integer) As Integer
	Public Declare Function niHWS_StoreAnalogWfmI16 Lib "nihwsu.dll" Alias "#89" (ByVal filePath As String, ByVal rate As Double, ByVal gain As Double, ByVal offset As Double, ByVal compressionLevel As Integer, ByVal numSamples As Integer, ByRef wfmData As Short, ByVal overwriteExistingFile As Integer) As Integer
	Public Declare Function niHWS_RetrieveAnalogWfmI16 Lib "nihwsu.dll" Alias "#70" (ByVal filePath As String, ByRef rate As Double, ByRef gain As Double, ByRef offset As Double, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Short, ByRef numSamplesInWfm As Integer) As Integer
	Public Declare Function niHWS_StoreAnalogWfmI32 Lib "nihwsu.dll" Alias "#90" (ByVal filePath As String, ByVal rate As Double, ByVal gain As Double, ByVal offset As Double, ByVal compressionLevel As Integer, ByVal numSamples As Integer, ByRef wfmData As Integer, ByVal overwriteExistingFile As Integer) As Integer
	Public Declare Function niHWS_RetrieveAnalogWfmI32 Lib "nihwsu.dll" Alias "#71" (ByVal filePath As String, ByRef rate As Double, ByRef gain As Double, ByRef offset As Double, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Integer, ByRef numSamplesInWfm As Integer) As Integer
	''' <summary>
	''' The digital Store calls carry validSignals text in place of gain and offset, and return it
	''' through the paired Retrieve.
	''' </summary>
	Public Declare Function niHWS_StoreDigitalWfmU8 Lib "nihwsu.dll" Alias "#97" (ByVal filePath As String, ByVal rate As Double, ByVal validSignals As String, ByVal compressionLevel As Integer, ByVal numSamples As Integer, ByRef wfmData As Byte, ByVal overwriteExistingFile As Integer) As Integer
	''' <summary>
	''' validSignals must be pre-sized to validSignalsSize characters. wfmBufferSize limits the
	''' samples copied, and numSamplesInWfm reports the stored count.
	''' </summary>
	Public Declare Function niHWS_RetrieveDigitalWfmU8 Lib "nihwsu.dll" Alias "#78" (ByVal filePath As String, ByRef rate As Double, ByVal validSignalsSize As Integer, ByVal validSignals As String, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Byte, ByRef numSamplesInWfm As Integer) As Integer
	''' <summary>
	''' wfmData holds numRows × numSamplesPerRow elements: for example, 8 rows × 50 samples is 400.
	''' </summary>
	Public Declare Function niHWS_StoreDigitalWfm2DU8 Lib "nihwsu.dll" Alias "#94" (ByVal filePath As String, ByVal rate As Double, ByVal compressionLevel As Integer, ByVal numRows As Integer, ByVal numSamplesPerRow As Integer, ByRef wfmData As Byte, ByVal overwriteExistingFile As Integer) As Integer
	''' <summary>
	''' The buffer must hold rows × samples per row. Both dimensions are returned separately, so
	''' their product gives the element count needed.
	''' </summary>
	Public Declare Function niHWS_RetrieveDigitalWfm2DU8 Lib "nihwsu.dll" Alias "#75" (ByVal filePath As String, ByRef rate As Double, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Byte, ByRef numRowsInWfm As Integer, ByRef numSamplesPerRowInWfm As Integer) As Integer
	Public Declare Function niHWS_StoreDigitalWfmU16 Lib "nihwsu.dll" Alias "#95" (ByVal filePath As String, ByVal rate As Double, ByVal validSignals As String, ByVal compressionLevel As Integer, ByVal numSamples As Integer, ByRef wfmData As Short, ByVal overwriteExistingFile As Integer) As Integer
	Public Declare Function niHWS_RetrieveDigitalWfmU16 Lib "nihwsu.dll" Alias "#76" (ByVal filePath As String, ByRef rate As Double, ByVal validSignalsSize As Integer, ByVal validSignals As String, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Short, ByRef numSamplesInWfm As Integer) As Integer
	Public Declare Function niHWS_StoreDigitalWfm2DU16 Lib "nihwsu.dll" Alias "#92" (ByVal filePath As String, ByVal rate As Double, ByVal compressionLevel As Integer, ByVal numRows As Integer, ByVal numSamplesPerRow As Integer, ByRef wfmData As Short, ByVal overwriteExistingFile As Integer) As Integer
	Public Declare Function niHWS_RetrieveDigitalWfm2DU16 Lib "nihwsu.dll" Alias "#73" (ByVal filePath As String, ByRef rate As Double, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Short, ByRef numRowsInWfm As Integer, ByRef numSamplesPerRowInWfm As Integer) As Integer
	Public Declare Function niHWS_StoreDigitalWfmU32 Lib "nihwsu.dll" Alias "#96" (ByVal filePath As String, ByVal rate As Double, ByVal validSignals As String, ByVal compressionLevel As Integer, ByVal numSamples As Integer, ByRef wfmData As Integer, ByVal overwriteExistingFile As Integer) As Integer
	Public Declare Function niHWS_RetrieveDigitalWfmU32 Lib "nihwsu.dll" Alias "#77" (ByVal filePath As String, ByRef rate As Double, ByVal validSignalsSize As Integer, ByVal validSignals As String, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Integer, ByRef numSamplesInWfm As Integer) As Integer
	Public Declare Function niHWS_StoreDigitalWfm2DU32 Lib "nihwsu.dll" Alias "#93" (ByVal filePath As String, ByVal rate As Double, ByVal compressionLevel As Integer, ByVal numRows As Integer, ByVal numSamplesPerRow As Integer, ByRef wfmData As Integer, ByVal overwriteExistingFile As Integer) As Integer
	Public Declare Function niHWS_RetrieveDigitalWfm2DU32 Lib "nihwsu.dll" Alias "#74" (ByVal filePath As String, ByRef rate As Double, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Integer, ByRef numRowsInWfm As Integer, ByRef numSamplesPerRowInWfm As Integer) As Integer
	''' <summary>
	''' Stores numSignals × numSamples bytes in dataLayout order, in one call.
	''' </summary>
	Public Declare Function niHWS_StoreDigitalWfmWDT Lib "nihwsu.dll" Alias "#98" (ByVal filePath As String, ByVal rate As Double, ByVal compressionLevel As Integer, ByVal dataLayout As tHWS_DigitalWDTDataLayout, ByVal numSignals As Integer, ByVal numSamples As Integer, ByRef wfmData As Byte, ByVal overwriteExistingFile As Integer) As Integer
	''' <summary>
	''' The caller names the layout to read back. numSignalsInWfm × numSamplesInWfm gives the byte
	''' count the buffer must cover.
	''' </summary>
	Public Declare Function niHWS_RetrieveDigitalWfmWDT Lib "nihwsu.dll" Alias "#79" (ByVal filePath As String, ByRef rate As Double, ByVal dataLayout As tHWS_DigitalWDTDataLayout, ByVal wfmBufferSize As Integer, ByRef wfmBuffer As Byte, ByRef numSignalsInWfm As Integer, ByRef numSamplesInWfm As Integer) As Integer

End Module
