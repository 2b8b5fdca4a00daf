Option Strict Off
Option Explicit On
Imports BabelizeCS

Friend Class frmCTLApp
        Inherits System.Windows.Forms.Form
        ' used to bind each of the forms to a more global object
        '   reference, for things like key capturing.
        ' popup tracking variables
        Private boolInMenus As Boolean
        Private strMenuCaption As String
        Private strMenuMnemonic As String
        Private boolMenuPopup As Boolean
        ' these are used to take in a reference and bind it to a form.
        Private objKeyDownForm As System.Windows.Forms.Form
        Private objBookMarkForm As System.Windows.Forms.Form
        Private objSpeechStoppedForm As System.Windows.Forms.Form
        'hints
        ' used as a canceling conditional for ctrl and shift key speaks
        Private boolCtrlDown As Boolean
        ''' <summary>
        ''' This is Shared, so every frmCTLApp instance uses this one BabelizeCS object and its
        ''' events.
        ''' </summary>
        Public Shared WithEvents babel As BabelizeCS.BabelizeCS = New BabelizeCS.BabelizeCS
        Private Sub frmCTLApp_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
            ' All notification targets start unbound, so no form is notified until the matching
            ' property is set.
            objKeyDownForm = Nothing
            objBookMarkForm = Nothing
            objSpeechStoppedForm = Nothing
            ' set up some variables for the popup and speak routine handling
            boolInMenus = False
            strMenuCaption = ""
            strMenuMnemonic = ""
            boolMenuPopup = False
        End Sub
        ''' <summary>
        ''' Dispose calls this at most once, guarded by its static flag.
        ''' </summary>
        Private Sub Form_Terminate()
            ' releases all of the form references that were passed through at load time
            ' object release time
            objKeyDownForm = Nothing
            objBookMarkForm = Nothing
            objSpeechStoppedForm = Nothing
            objSpeechStoppedForm = Nothing
        End Sub
        Private Sub HintNotify_MenuExit(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles HintNotify.MenuExit
            ' Clearing this sends F1 and Escape back to the normal key-down routing.
            boolInMenus = False
        End Sub
        Private Sub HintNotify_MenuHighlight(ByVal eventSender As System.Object, ByVal eventArgs As AxHINTNOTIFYLib._DHintNotifyEvents_MenuHighlightEvent) Handles HintNotify.MenuHighlight
            Dim intFound As Short
            ' cache the fact that we are inside menus.
            boolInMenus = True
            ' if we are supposed to speak stuff :-)
            If boolDontSpeak = False Then
                ' maintain the status of the last notified stuff here
                ' ditto the mnemonic
                strMenuMnemonic = HintNotify.Mnemonic
                ' Shortcut prefixes are replaced with the text of messages 20 and 21 plus a space,
                ' so that the shortcut is spoken.
                eventArgs.text = Replace(eventArgs.text, "Ctrl+", GetMsg(20) & " ")
                eventArgs.text = Replace(eventArgs.text, "Shift+", GetMsg(21) & " ")
                'for not speaking file names
                intFound = InStr(eventArgs.text, "...")
                ' InStr returns 0 when "..." is absent, which counts as False here.
                If intFound Then
                    ' InStr returns the 1-based start, so "..." ends the text exactly when it
                    ' starts at Len - 2. For example, "Open..." has length 7 and InStr gives 5, so
                    ' the last 3 characters are cut to leave "Open". Otherwise every "..." is
                    ' removed wherever it appears.
                    If intFound = Len(eventArgs.text) - 2 Then
                        eventArgs.text = Microsoft.VisualBasic.Left(eventArgs.text, Len(eventArgs.text) - 3)
                    Else
                        eventArgs.text = Replace(eventArgs.text, "...", "")
                    End If
                    eventArgs.text = eventArgs.text & ". " & GetMsg(22)
                End If
                'tell them what the caption is for easy help
                strMenuCaption = eventArgs.text
                'is it a popup?
                If eventArgs.popup Then
                    ' The popup notice is added only after strMenuCaption has been cached. This
                    ' keeps it out of the F1 help text, which adds its own popup notice with
                    ' message 25.
                    eventArgs.text = eventArgs.text & ". " & GetMsg(23)
                End If
                'cache it
                boolMenuPopup = eventArgs.popup
                ' say the text with a nice canned say method
                SpeakMessage(eventArgs.text)
            End If
        End Sub
        ''' <summary>
        ''' This uses the caption, mnemonic and popup state cached by the last MenuHighlight. If
        ''' nothing has been highlighted since load, only ". " is spoken.
        ''' </summary>
        Private Sub HandleMenuHelp()
            ' built message first and then speak
            Dim strMySpeak As String
            ' do the whole caption first.
            strMySpeak = strMenuCaption & ". "
            ' add the mnemonic if it exists
            If strMenuMnemonic <> "" Then
                ' The "%%" placeholder in message 24 is replaced by the spoken form of the
                ' mnemonic. This runs only when the last highlight gave a mnemonic.
                strMySpeak = strMySpeak & Replace(GetMsg(24), "%%", AudibleChar(strMenuMnemonic))
            End If
            ' say this is a popup if it is
            If boolMenuPopup Then
                strMySpeak = strMySpeak & " " & GetMsg(25)
            End If
            ' speak the string of text
            SpeakMessage(strMySpeak)
        End Sub
        Private Sub KeyCapture_KeyDownEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxKEYCAPTURELib._DKeyCaptureEvents_KeyDownEvent) Handles KeyCapture.KeyDownEvent
            ' turns on the ctrlkey down flag when ctrl is pressed.
            ' set the ctrl key down flag for key up analysis
            boolCtrlDown = eventArgs.keyCode = Keys.ControlKey
            ' we have to notify the appropriate form for what happens on the key down event
            Dim boolIgnoreIt As Boolean
            ' This stays False unless NotifyKeyDown changes it. If it comes back True, the key is
            ' suppressed.
            boolIgnoreIt = False
            ' have to decide what to do with popups.
            ' the reason why is the corresponding KeyUp doesn't work unless it has foci.
            ' so printing the form in grid failed when you used a hotkey while the form was visible.
            If boolInMenus Then
                ' F1 pressed on a menu
                If eventArgs.keyCode = Keys.F1 Then
                    ' say popup type (fake popup)
                    HandleMenuHelp()
                    ' should optionally just do this to avoid popup
                    ' actions that come from the default f1 help key press.
                    KeyCapture.SuppressKey()
                End If
            Else
                ' determines which key down form to notify.
                ' note that we would normally notify a form based on which form was active, but
                ' for this program we have to consider that a control window is open when this occurs.
                If eventArgs.keyCode = Keys.Escape Then
                    ' escape pressed when not in a popup
                    HandleEscape()
                End If
                ' if key down form is bound to by some object
                If Not objKeyDownForm Is Nothing Then
                    ' select it and tell it about the fact that a keydown has occurred.
                    If TypeOf objKeyDownForm Is frmBusiness Then
                        ' Only the four calculator modes are notified. A form of any other type
                        ' bound here gets nothing, and the key is never suppressed for it. An
                        ' Escape key has already been handled above and is still passed on.
                        CType(objKeyDownForm, frmBusiness).NotifyKeyDown(eventArgs.keyCode, eventArgs.shift, boolIgnoreIt)
                    ElseIf TypeOf objKeyDownForm Is frmScientific Then
                        CType(objKeyDownForm, frmScientific).NotifyKeyDown(eventArgs.keyCode, eventArgs.shift, boolIgnoreIt)
                    ElseIf TypeOf objKeyDownForm Is frmStandard Then
                        CType(objKeyDownForm, frmStandard).NotifyKeyDown(eventArgs.keyCode, eventArgs.shift, boolIgnoreIt)
                    ElseIf TypeOf objKeyDownForm Is frmStatistics Then
                        CType(objKeyDownForm, frmStatistics).NotifyKeyDown(eventArgs.keyCode, eventArgs.shift, boolIgnoreIt)
                    End If
                    ' if we want the key captured.
                    If boolIgnoreIt Then
                        KeyCapture.SuppressKey()
                    End If
                End If
            End If
        End Sub
        ''' <summary>
        ''' Only one form at a time gets key-down notices. Setting a new form replaces the old one,
        ''' and Nothing turns notices off.
        ''' </summary>
        Public Property NotifyOnKeyDown() As System.Windows.Forms.Form

            Get
                NotifyOnKeyDown = objKeyDownForm
            End Get

            Set(ByVal Value As System.Windows.Forms.Form)
                objKeyDownForm = Value
            End Set
        End Property
        ''' <summary>
        ''' Only one form at a time gets bookmark notices. Setting it replaces the previous form.
        ''' </summary>
        Public Property NotifyOnBookMark() As System.Windows.Forms.Form

            Get
                NotifyOnBookMark = objBookMarkForm
            End Get

            Set(ByVal Value As System.Windows.Forms.Form)
                objBookMarkForm = Value
            End Set
        End Property
        Public Property NotifyOnSpeechStopped() As System.Windows.Forms.Form
            Get
                NotifyOnSpeechStopped = objSpeechStoppedForm
            End Get
            Set(ByVal Value As System.Windows.Forms.Form)
                objSpeechStoppedForm = Value
            End Set
        End Property
        Private Sub KeyCapture_KeyUpEvent(ByVal eventSender As System.Object, ByVal eventArgs As AxKEYCAPTURELib._DKeyCaptureEvents_KeyUpEvent) Handles KeyCapture.KeyUpEvent
            ' if ctrl was the key up and the control key down flag was true
            If eventArgs.keyCode = Keys.ControlKey And boolCtrlDown Then
                ShutUp()
            End If
            ' turn off the ctrl down flag
            boolCtrlDown = False
        End Sub
        Private Sub HandleEscape()
            ' vb automatically resets the active form to the root form
            ' when you shut down a form so we dont have to worry about
            ' dealing with having to compensate for a shutdown of a topmost form.
            ' well, we do :-) but it's going to be an issue that doesn't matter
            ' because the old version doesn't handle it either
            ' find out which control has foci.
            ' test for the control with the enabled property set to true.
            On Error Resume Next
            Dim MyControl As System.Windows.Forms.Control
            For Each MyControl In System.Windows.Forms.Form.ActiveForm.Controls
                ' The error is cleared for each control so a failed Enabled read on one control
                ' does not skip the next. A control whose Enabled read fails is passed over, and
                ' the first enabled control in collection order gets focus.
                Err.Clear()
                Dim MyEnabled As Boolean = MyControl.Enabled
                If Err.Number = 0 And MyEnabled = True Then
                    MyControl.Focus()
                    Exit For
                End If
            Next
        End Sub
        Private Sub tts_BookMark(ByVal eventSender As System.Object, ByVal eventArgs As AxTTSLib._DTTSEvents_BookMarkEvent) Handles tts.BookMark
            ' Only frmAbout, frmHotKey, frmInv and frmStatResult receive bookmarks. Other form
            ' types are ignored.
            If objBookMarkForm Is Nothing = False Then
                ' select it and tell it about the fact that a bookmark has been reached.
                If TypeOf objBookMarkForm Is frmAbout Then
                    CType(objBookMarkForm, frmAbout).NotifyBookMark(eventArgs.voice, eventArgs.markNum)
                ElseIf TypeOf objBookMarkForm Is frmHotKey Then
                    CType(objBookMarkForm, frmHotKey).NotifyBookMark(eventArgs.voice, eventArgs.markNum)
                ElseIf TypeOf objBookMarkForm Is frmInv Then
                    CType(objBookMarkForm, frmInv).NotifyBookMark(eventArgs.voice, eventArgs.markNum)
                ElseIf TypeOf objBookMarkForm Is frmStatResult Then
                    CType(objBookMarkForm, frmStatResult).NotifyBookMark(eventArgs.voice, eventArgs.markNum)
                End If
            End If
        End Sub
        Private Sub tts_SpeechStopped(ByVal eventSender As System.Object, ByVal eventArgs As AxTTSLib._DTTSEvents_SpeechStoppedEvent) Handles tts.SpeechStopped
            ' The same four dialog types are the only ones told that speech has stopped.
            If objSpeechStoppedForm Is Nothing = False Then
                ' select it and tell it about the fact that speech has stopped.
                If TypeOf objSpeechStoppedForm Is frmAbout Then
                    CType(objSpeechStoppedForm, frmAbout).NotifySpeechStopped(eventArgs.voice)
                ElseIf TypeOf objSpeechStoppedForm Is frmHotKey Then
                    CType(objSpeechStoppedForm, frmHotKey).NotifySpeechStopped(eventArgs.voice)
                ElseIf TypeOf objSpeechStoppedForm Is frmInv Then
                    CType(objSpeechStoppedForm, frmInv).NotifySpeechStopped(eventArgs.voice)
                ElseIf TypeOf objSpeechStoppedForm Is frmStatResult Then
                    CType(objSpeechStoppedForm, frmStatResult).NotifySpeechStopped(eventArgs.voice)
                End If
            End If
        End Sub
End Class
