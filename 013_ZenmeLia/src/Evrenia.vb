Imports System.Runtime.InteropServices
Imports System.Text

Module Evrenia
    ''' <summary>
    ''' The wrappers never convert their result to this enum, so callers who want these names must
    ''' cast the returned Integer themselves.
    ''' </summary>
    Public Enum RAPI_Errors
        RAPI_ERROR_SUCCESS = 0
        RAPI_ERROR_BUSY = 1
        RAPI_ERROR_NO_TRANSPORT = 2
        RAPI_ERROR_BAD_PARAM = 3
    End Enum

    ''' <summary>
    ''' Only the first member has an explicit value and the rest count up from it: CMD_SHOW_PINS is
    ''' 2 and CMD_SHOW_NO_CMD is 11. ShowVB sends this number as Int16, so inserting or reordering
    ''' members changes what reaches the native side.
    ''' </summary>
    Public Enum CmdWhatToShow
        CMD_SHOW_HIDDEN_OBJECTS = 1
        CMD_SHOW_PINS
        CMD_SHOW_TRACES
        CMD_SHOW_SILK_SCREEN
        CMD_SHOW_VIAS
        CMD_SHOW_COMPONENT_OUTLINES
        CMD_SHOW_SMD_COMPONENTS
        CMD_SHOW_TEST_NAILS
        CMD_SHOW_LABELS
        CMD_SHOW_ANNOTATIONS
        CMD_SHOW_NO_CMD
    End Enum

    ''' <summary>
    ''' Values are explicit, with hide as 0. ShowVB sends the number as the second Int16 argument.
    ''' </summary>
    Public Enum CmdHowToShow
        CMD_SHOW_HOW_SHOW = 1
        CMD_SHOW_HOW_HIDE = 0
        CMD_SHOW_HOW_NO_CMD = 1
    End Enum

    ''' <summary>
    ''' Members are numbered 1 to 5 in order. ZoomCurViewVB sends this number together with a
    ''' separate count.
    ''' </summary>
    Public Enum CmdHowToZoomCurView
        CMD_ZOOM_CUR_VIEW_FIT = 1
        CMD_ZOOM_CUR_VIEW_IN_TWICE
        CMD_ZOOM_CUR_VIEW_OUT_TWICE
        CMD_ZOOM_CUR_VIEW_HOW_MANY
        CMD_ZOOM_CUR_VIEW_NO_CMD
    End Enum

    ''' <summary>
    ''' Members are numbered 1 to 4 in order and are sent to ShowCurView as Int16.
    ''' </summary>
    Public Enum CmdHowToShowCurView
        CMD_SHOW_CUR_VIEW_TOP = 1
        CMD_SHOW_CUR_VIEW_BOTTOM
        CMD_SHOW_CUR_VIEW_SCHEMATIC
        CMD_SHOW_CUR_VIEW_NO_CMD
    End Enum

    ''' <summary>
    ''' Declare is used here, so strings default to ANSI and the calling convention is the platform
    ''' default, not the Cdecl given to the entries below. StringBuilder arguments are marshaled as
    ''' writable character buffers.
    ''' </summary>
    Private Declare Function OpenBoard Lib "api.dll" (ByVal FileName As StringBuilder, ByVal pAdditionalParams As StringBuilder) As Int16

    ''' <summary>
    ''' Each entry binds to the export named in EntryPoint and passes String arguments as
    ''' null-terminated ANSI text using Cdecl. The empty bodies never run. A String of Nothing
    ''' arrives as a null pointer.
    ''' </summary>
    <DllImport("api.dll", EntryPoint:="SetCurView", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function SetCurView(ByVal ViewRorL As String) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="Show", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function Show(ByVal What As Int16, ByVal How As Int16) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="ShowCurView", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function ShowCurView(ByVal What As Int16) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="ZoomCurView", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function ZoomCurView(ByVal How As Int16, ByVal HowMany As Int16) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="Rotate", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function Rotate() As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="Flip", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function Flip(ByVal How As Int16) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="MoveCurView", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function MoveCurView(ByVal HShift As Int16, ByVal VShift As Int16) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="ClearBom", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function ClearBom() As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="ClearAnnotation", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function ClearAnnotation() As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="ImportBom", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function ImportBom(ByVal FileName As String) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="ImportAnnotation", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function ImportAnnotation(ByVal FileName As String) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="FindComponents", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function FindComponents(ByVal zoom_in As Int16, ByVal Comp1Name As String, ByVal Comp2Name As String) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="FindNets", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function FindNets(ByVal Net1Name As String, ByVal Net2Name As String) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="SetCurViewSize", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function SetCurViewSize(ByVal Percent As Int16) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="SetBoardDir", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function SetBoardDir(ByVal pPath As String) As Int16
    End Function

    <DllImport("api.dll", EntryPoint:="FindPinVia", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function FindPinVia(ByVal zoom_in As Int16, ByVal PinViaName As String) As Int16
    End Function

    ''' <summary>
    ''' All four values are Int16, so the wrapper must narrow its Integer arguments before calling.
    ''' </summary>
    <DllImport("api.dll", EntryPoint:="SetWindowSizeLocation", CharSet:=CharSet.Ansi, CallingConvention:=CallingConvention.Cdecl)>
    Private Function SetWindowSizeLocation(ByVal top As Int16, ByVal left As Int16, ByVal height As Int16, ByVal width As Int16) As Int16
    End Function

    ''' <summary>
    ''' Unlike the other wrappers, this one copies both strings into new StringBuilder objects. A
    ''' Nothing argument becomes an empty builder, so the native side receives an empty string
    ''' rather than a null pointer. Anything written into the builders is dropped when the method
    ''' returns.
    ''' </summary>
    Public Function OpenBoardVB(ByVal sFilename As String, ByVal sAdditionalParams As String) As Integer
        Dim iRetStatus As Integer
        Dim strFilename As StringBuilder
        Dim strAdditionalParams As StringBuilder

        ' The native call blocks the UI thread, so the wait cursor stays visible until the call
        ' returns.
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        strFilename = New StringBuilder(sFilename)
        strAdditionalParams = New StringBuilder(sAdditionalParams)

        ' If api.dll or the export cannot be loaded, the call throws and the line that restores
        ' the Default cursor is skipped. The same holds for every wrapper in this module.
        iRetStatus = OpenBoard(strFilename, strAdditionalParams)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    ''' <summary>
    ''' The view string is forwarded as ANSI text without any check, and the status is returned as
    ''' received.
    ''' </summary>
    Public Function SetCurViewVB(ByVal sViewRorL As String) As Integer
        Dim iRetStatus As Integer

        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = SetCurView(sViewRorL)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    Public Function ShowVB(ByVal iWhat As CmdWhatToShow, ByVal iHow As CmdHowToShow) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Convert.ToInt16 yields each member's underlying number. For example, CMD_SHOW_VIAS
        ' becomes 5 and CMD_SHOW_HOW_HIDE becomes 0.
        iRetStatus = Show(Convert.ToInt16(iWhat), Convert.ToInt16(iHow))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    ''' <summary>
    ''' Sends the enum's number, for example 2 for CMD_SHOW_CUR_VIEW_BOTTOM.
    ''' </summary>
    Public Function ShowCurViewVB(ByVal iAsWhat As CmdHowToShowCurView) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = ShowCurView(Convert.ToInt16(iAsWhat))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    ''' <summary>
    ''' iHowMany is already a Short, so only iHow actually changes type; both values are forwarded
    ''' as given.
    ''' </summary>
    Public Function ZoomCurViewVB(ByVal iHow As CmdHowToZoomCurView, ByVal iHowMany As Short) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = ZoomCurView(Convert.ToInt16(iHow), Convert.ToInt16(iHowMany))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    ''' <summary>
    ''' Takes no arguments and returns the native status widened to Integer.
    ''' </summary>
    Public Function RotateVB() As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = Rotate()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    ''' <summary>
    ''' iHow is a plain Integer with no enum. Values outside -32768 to 32767 make Convert.ToInt16
    ''' throw OverflowException after the wait cursor is set, so the cursor is not restored.
    ''' </summary>
    Public Function FlipVB(ByVal iHow As Integer) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = Flip(Convert.ToInt16(iHow))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    Public Function MoveCurViewVB(ByVal iHShift As Integer, ByVal iVShift As Integer) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' Each shift is narrowed separately. For example, MoveCurViewVB(40000, 0) throws
        ' OverflowException before MoveCurView is called.
        iRetStatus = MoveCurView(Convert.ToInt16(iHShift), Convert.ToInt16(iVShift))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    Public Function ClearBomVB() As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = ClearBom()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    Public Function ClearAnnotationVB() As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = ClearAnnotation()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    ''' <summary>
    ''' The filename is passed as given, with no existence check before the call.
    ''' </summary>
    Public Function ImportBomVB(ByVal sFilename As String) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = ImportBom(sFilename)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    Public Function ImportAnnotationVB(ByVal sFilename As String) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = ImportAnnotation(sFilename)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    ''' <summary>
    ''' iZoom is narrowed to Int16 and both names are sent as ANSI strings; a Nothing name becomes a
    ''' null pointer.
    ''' </summary>
    Public Function FindComponentsVB(ByVal iZoom As Integer, ByVal sCompName As String, ByVal sComp2Name As String) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = FindComponents(Convert.ToInt16(iZoom), sCompName, sComp2Name)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    Public Function FindNetsVB(ByVal sNetname As String, ByVal sNet2Name As String) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = FindNets(sNetname, sNet2Name)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function


    ''' <summary>
    ''' iPercent only has to fit in Int16 and is not limited to 0 to 100 here; for example, 250 is
    ''' forwarded unchanged.
    ''' </summary>
    Public Function SetCurViewSizeVB(ByVal iPercent As Integer) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = SetCurViewSize(Convert.ToInt16(iPercent))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    ''' <summary>
    ''' The path is marshaled as ANSI, so characters with no ANSI equivalent are replaced during
    ''' conversion.
    ''' </summary>
    Public Function SetBoardDirVB(ByVal sPath As String) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = SetBoardDir(sPath)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    ''' <summary>
    ''' iZoom is narrowed the same way as in FindComponentsVB, and one pin or via name is passed.
    ''' </summary>
    Public Function FindPinViaVB(ByVal iZoom As Integer, ByVal sPinViaName As String) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        iRetStatus = FindPinVia(Convert.ToInt16(iZoom), sPinViaName)
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function

    Public Function SetWindowSizeLocationVB(ByVal iTop As Integer, ByVal iLeft As Integer, ByVal iHeight As Integer, ByVal iWidth As Integer) As Integer
        Dim iRetStatus As Integer
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
        ' The values are narrowed in argument order. Any one above 32767, such as a width of
        ' 40000, throws OverflowException, and SetWindowSizeLocation is then not called.
        iRetStatus = SetWindowSizeLocation(Convert.ToInt16(iTop), Convert.ToInt16(iLeft), Convert.ToInt16(iHeight), Convert.ToInt16(iWidth))
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
        Return iRetStatus
    End Function
End Module
