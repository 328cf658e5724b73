Imports System.Web.UI
Imports System.Web.UI.WebControls

''' <summary>
''' Renders a span holding a textbox and two image buttons, and raises ValueChanged when the posted
''' text differs from the text saved in viewstate.
''' </summary>
Public Class StandardSpinBox
    Inherits WebControls.WebControl
    Implements IPostBackDataHandler

#Region "Properties"

    ' Allow post back when value changed
    Dim _autopostback As Boolean = False
    Public Property AutoPostback() As Boolean
        Get
            Return _autopostback
        End Get
        Set(ByVal Value As Boolean)
            _autopostback = Value
        End Set
    End Property

    ' width of the textbox
    Dim _columns As Integer = 3    ' default
    Public Property Columns() As Integer
        Get
            Return _columns
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 And Value < 1000 Then
                _columns = Value
            Else
                Throw New Exception("Columns must be between 1 and 999")
            End If
        End Set
    End Property

    ' style for the control
    Dim _cssclass As String = ""
    ''' <summary>
    ''' The class is kept only in this field and applied to the textbox in CreateChildControls.
    ''' </summary>
    Public Overrides Property CssClass() As String
        Get
            Return _cssclass
        End Get
        Set(ByVal Value As String)
            _cssclass = Value
        End Set
    End Property

    ' increment value
    Dim _increment As Integer = 1
    Public Property Increment() As Integer
        Get
            Return _increment
        End Get
        Set(ByVal Value As Integer)
            If Value > 0 Then
                _increment = Value
            Else
                Throw New Exception("Increment must be greater than zero")
            End If
        End Set
    End Property

    ' maximum value
    Dim _maxvalue As Integer = 99
    Public Property MaximumValue() As Integer
        Get
            Return _maxvalue
        End Get
        Set(ByVal Value As Integer)
            ' The check is strict, so the maximum must stay above the minimum; to move both limits
            ' above the current maximum, set MaximumValue first (defaults 0..99: MinimumValue =
            ' 150 throws, MaximumValue = 200 then MinimumValue = 150 works).
            If Value > _minvalue Then
                _maxvalue = Value
            Else
                Throw New Exception("MaximumValue must be greater than the current MinimumValue")
            End If
        End Set
    End Property

    ' minimum value
    Dim _minvalue As Integer = 0
    Public Property MinimumValue() As Integer
        Get
            Return _minvalue
        End Get
    Set(ByVal Value As Integer)
        ' Strict check as well; to move both limits below the current minimum, set MinimumValue
        ' first.
        If Value < _maxvalue Then
            _minvalue = Value
        Else
            Throw New Exception("MinimumValue must be less than the current MaximumValue")
        End If
    End Set
    End Property

    ' text - this works as an internal interface for the server
    '        updates the text - setter has most verification code
    Dim _text As String = ""
    Public Property Text() As String
        Get
            Return _text
        End Get
        Set(ByVal Value As String)

            ' exception if this is not a valid integer
            Try
                ' Integer.Parse throws on text that is not a whole number or overflows Integer, so
                ' the Double comparison below only sees valid integers.
                dim i as integer = Integer.Parse(Value)
            Catch
                Throw New Exception("Text property must represent a valid Integer value")
            End Try

            ' store the value if it is valid
            If CType(Value, Double) >= _minvalue And CType(Value, Double) <= _maxvalue Then
                ' Unlike posted data, which SetMaxMinValues clamps, a value set here must already
                ' be in range or it throws.
                _text = Value

                ' maintain min and max values on each text change
                SetMaxMinValues()
            Else
                Throw New Exception("Text property must be within" & _
                    "the current MinimumValue and MaximumValue")
            End If
        End Set
    End Property

    ' Value - an integer version of the Text property's value
    '         has less validation code over the Text setter
    Public Property Value() As Integer
        Get
            Try
                ' Assigning to the property name sets the return value; if _text cannot be parsed,
                ' the getter returns MinimumValue, as SetMaxMinValues sets it.
                Value = Integer.Parse(_text)
            Catch
                Value = _minvalue
            End Try
        End Get
        Set(ByVal Value As Integer)
            If Value >= _minvalue And Value <= _maxvalue Then
                ' No clamping is needed here because the range check above already passed.
                _text = Value.ToString
            Else
                Throw New Exception("Value property must be within the current MinimumValue and MaximumValue")
            End If
        End Set
    End Property

#End Region

#Region "Private member data"

    ' an external textbox holds the value of the control
    Dim oTextBox As TextBox
    
    ' image buttons used for increment and decrement
    Dim oImageUp As ImageButton
    Dim oImageDown As ImageButton

#End Region

#Region "Events"

    ' this just passes the textbox's events as its own
    Public Event ValueChanged As EventHandler

#End Region

#Region "Methods"

    ' constructor - is passed "span" to produce a
    '               standard HTML span to contain the
    '               content we create as child controls
    Public Sub New()
        MyBase.New("span")
    End Sub

    ' onInit
    Protected Overrides Sub onInit(ByVal e As EventArgs)

        ' call the base version of onInit
        MyBase.onInit(e)

        ' register that we want to receive post back data
        Page.RegisterRequiresPostBack(Me)
    End Sub

    ' PostBack load/changed methods
    Public Overridable Function LoadPostData(ByVal key As String, ByVal vals As Collections.Specialized.NameValueCollection) As Boolean _
        Implements System.Web.UI.IPostBackDataHandler.LoadPostData

        ' load the data that was posted back for the textbox
        Dim newvalue As String = vals(key & "_textbox")

        ' get the current value from viewstate
        Dim oldvalue As String = CStr(ViewState(key & "_textbox"))

        ' The posted field and the viewstate entry both use the key UniqueID & "_textbox",
        ' matching the textbox's name and the viewstate key set in CreateChildControls; rename one
        ' and every postback reads as changed or unchanged.
        If newvalue <> oldvalue Then

            ' update the current value to our textbox's value
            _text = newvalue

            ' write a trace statement
            Context.Trace.Write("LoadPostData:" & key, _
                "Loaded new value '" & newvalue & "' from postback data")

            ' return true if the data for this control has changed
            Return True
        Else

            ' copy the current value saved in viewstate into the control
            _text = oldvalue

            ' write a trace statement
            Context.Trace.Write("LoadPostData:" & key, _
                "Loaded existing value '" & oldvalue & "' from viewstate")

            ' Returning False means the framework will not call RaisePostDataChangedEvent, so
            ' ValueChanged is not raised.
            Return False
        End If
    End Function

    ''' <summary>
    ''' Called by the page only after LoadPostData returned True for this control.
    ''' </summary>
    Public Overridable Sub RaisePostDataChangedEvent() _
        Implements System.Web.UI.IPostBackDataHandler.RaisePostDataChangedEvent

        ' this just hooks up the ValueChanged event - bubbles the state change
        OnValueChanged(EventArgs.Empty)

    End Sub

    Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)

        ' write a trace statement
        Context.Trace.Write("OnValueChanged:" & UniqueID, _
            "Raising ValueChanged event")

        ' raise the event
        RaiseEvent ValueChanged(Me, e)

    End Sub

    ' creates all internal controls and correct HTML content
    Protected Overrides Sub CreateChildControls()

        ' prefix for all subcontrol names
        Dim prefix As String = UniqueID & "_"

        ' make sure that the max/min values stay in bounds if the
        ' Value or MaximumValue or MinimumValue properties change
        ' between server postbacks
        SetMaxMinValues()

        ' make the customcontrol's outer span tag relative so that
        ' its children can be absolute positioned correctly
        Style("position") = "relative"

        ' save the value of the textbox so we can check in LoadPostData
        ' for being nothing (not a postback) and something else (another postback)
        ViewState(prefix & "textbox") = _text
        ' The saved text has already been clamped, so the next LoadPostData compares the posted
        ' text against what was actually rendered.
        Context.Trace.Write("CreateChildControls:" & UniqueID, _
            "Saved value '" & _text & "' in viewstate")

        ' create and add a child textbox control
        oTextBox = New TextBox

        ' configure the ID, values
        With oTextBox
            ' The ID carries the control's ID because LoadPostData looks up the posted value as
            ' key & "_textbox"; the textbox shares the control's naming container, so with the ID
            ' "Spin1" the field is "Spin1_textbox", and inside "Box1" it is "Box1$Spin1_textbox".
            .ID = ID & "_textbox"

            ' style information
            If _cssclass <> "" _
                Then .CssClass = _cssclass

            .Columns = _columns

            .Style("top") = "0"
            .Style("left") = "0"
            ' The width is derived from Columns; the default 3 gives "30px".
            .Style("width") = _columns * 10 & "px"
            .Style("text-align") = "right"

            ' default text
            .Text = _text

        End With

        ' add as a child control
        Controls.Add(oTextBox)

        ' create and add the child image buttons
        oImageUp = New ImageButton
        With oImageUp
            .ID = ID & "_imageup"

            ' style information
            .Style("position") = "absolute"
            .Style("top") = "0"
            ' The up button starts at the textbox's right edge, using the same width value.
            .Style("left") = oTextBox.Style("width")
            .Width = New Unit(16)
            .Height = New Unit(10)

            ' graphical look
            .ImageUrl = "~/images/spin-up.gif"
            .AlternateText = "+" & _increment.ToString

            ' surround border style
            .BorderStyle = BorderStyle.None
            .BorderWidth = New Unit(0)
            .Attributes.Add("border", "0")
        End With

        ' add the up button as a child control
        Controls.Add(oImageUp)

        ' create and add the child image buttons
        oImageDown = New ImageButton
        With oImageDown
            .ID = ID & "_imagedown"

            ' style information
            .Style("position") = "absolute"
            ' The top offset equals the button height of 10px, so the down button sits right under
            ' the up button.
            .Style("top") = "10px"
            .Style("left") = oTextBox.Style("width")
            .Width = New Unit(16)
            .Height = New Unit(10)

            ' graphical look
            .ImageUrl = "~/images/spin-down.gif"
            .AlternateText = "-" & _increment.ToString

            ' surround border style
            .BorderStyle = BorderStyle.None
            .BorderWidth = New Unit(0)
            .Attributes.Add("border", "0")
        End With

        ' add the down button as a child control
        Controls.Add(oImageDown)

        ' configure issues for the client side support
        '
        ' AutoPostBack?
        Dim postbackFlag As String = "false"
        ' The flag is written as a lowercase JavaScript literal; Boolean.ToString would give
        ' "True".
        If _autopostback Then postbackFlag = "true"

        ' standard parameter string
        Dim parameters As String = "'" & oTextBox.ClientID & "', " & _
                          _minvalue.ToString & ", " & _
                          _maxvalue.ToString & ", " & _
                          _increment.ToString & ", " & _
                          postbackFlag

        ' register the client side script if not already done
        If Not Page.IsClientScriptBlockRegistered("BranorixSpinBox") Then
            ' The script path is rooted at the server, not at the application as the "~" image
            ' URLs are. The block key lets several spin boxes on one page share one include.
            Dim path As String = "/aspnet_client/custom/"
            Dim scriptTag As String = "<script language='javascript' src='" & path & "spinbox.js'></script>"
            Page.RegisterClientScriptBlock("BranorixSpinBox", scriptTag)
        End If

        ' add in some client side javascript calls to the controls
        oImageUp.Attributes.Add("onclick", "return incrementValue(" & parameters & ")")
        ' All four handlers receive the same arguments: textbox ID, minimum, maximum, increment
        ' and postback flag, e.g. 'Spin1_textbox', 0, 99, 1, false.
        oImageDown.Attributes.Add("onclick", "return decrementValue(" & parameters & ")")
        oTextBox.Attributes.Add("onblur", "return checkValue(" & parameters & ")")
        oTextBox.Attributes.Add("onkeydown", "return keyDown(event, " & parameters & ")")

        ' write trace statements for the property values
        Context.Trace.Write("Property Values", _
            UniqueID & ".AutoPostback = " & AutoPostback.ToString)
        Context.Trace.Write("Property Values", _
            UniqueID & ".Columns = " & Columns.ToString)
        Context.Trace.Write("Property Values", _
            UniqueID & ".CssClass = '" & CssClass & "'")
        Context.Trace.Write("Property Values", _
            UniqueID & ".Increment = " & Increment.ToString)
        Context.Trace.Write("Property Values", _
            UniqueID & ".MaximumValue = " & MaximumValue.ToString)
        Context.Trace.Write("Property Values", _
            UniqueID & ".MinimumValue = " & MinimumValue.ToString)
        Context.Trace.Write("Property Values", _
            UniqueID & ".Text = '" & Text & "'")
        Context.Trace.Write("Property Values", _
            UniqueID & ".Value = " & Value.ToString)
    End Sub

    ' set new maximum and minimum value bounds for all internal child controls
    Private Sub SetMaxMinValues()

        ' insure that the internal textbox value
        ' does not exceed the bounds established by 
        ' the minimum- and maximum-value properties

        Dim number As Integer

        ' if not a valid number, set it to the minimum number
        Try
            ' Unparsable or empty text falls back to the minimum; with limits 0..99, "abc" becomes
            ' "0" and "150" becomes "99".
            number = Integer.Parse(_text)
        Catch
            number = _minvalue
        End Try

        ' if the number is less than our minimum value, set it
        ' to the minimum value
        If number < _minvalue Then number = _minvalue

        ' if the number is greater than our maximum value, set it
        ' to the maximum value
        If number > _maxvalue Then number = _maxvalue

        ' set the string value for the text control
        _text = number.ToString
    End Sub

#End Region

End Class
