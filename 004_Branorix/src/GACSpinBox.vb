' Renders an integer spin box as a server control: a caption, a right-aligned text box and up and
' down image buttons, laid out with a table or with CSS positioning depending on the detected
' browser. CreateChildControls clamps the current text into the range, saves it and the chosen
' client target in view state, builds the children and, for script-capable browsers, wires them to
' an external spinbox.js. On postback, LoadPostData compares the posted text and arrow clicks with
' the saved value to work out the new text. When it returns True, the page calls
' RaisePostDataChangedEvent, which raises ValueChanged.
Option Strict On
Option Explicit On 

Imports System
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Web.UI.HtmlControls

''' <summary>
''' Renders inside a span element and reads its own posted data through IPostBackDataHandler, not
''' through events of its child controls.
''' </summary>
Public Class GACSpinBox
  Inherits WebControl
  Implements IPostBackDataHandler

#Region " Property Variables "
  Dim _autopostback As Boolean = False
  Dim _caption As String = ""
  ''' <summary>
  ''' Starts at AutoDetect; CreateChildControls replaces it with UpLevel or DownLevel unless
  ''' DownLevel was set through ClientTarget, which skips detection.
  ''' </summary>
  Dim _client As ClientTargetType = ClientTargetType.AutoDetect
  Dim _columns As Integer = 3
  Dim _cssclass As String = ""
  Dim _increment As Integer = 1
  Dim _maxvalue As Integer = 99
  Dim _minvalue As Integer = 0
  Dim _text As String = ""
  ''' <summary>
  ''' The defaults of these two flags hold only for down-level clients (table layout, no script);
  ''' browser detection can overwrite both.
  ''' </summary>
  Dim _usetable As Boolean = True
  Dim _usecss2 As Boolean = False
  Dim oTextBox As TextBox
  Dim oImageUp As ImageButton
  Dim oImageDown As ImageButton
  ''' <summary>
  ''' UniqueID plus an underscore, the prefix of the view state keys that LoadPostData reads back
  ''' through its key argument.
  ''' </summary>
  Dim sCID As String
#End Region

  Public Sub New()
    MyBase.New("span")
  End Sub

#Region " Implement IPostBackDataHandler "

  ''' <summary>
  ''' Registration makes the page call LoadPostData with this control's UniqueID on every postback,
  ''' since no form field posts under that exact name.
  ''' </summary>
  Protected Overrides Sub OnInit(ByVal e As EventArgs)
    MyBase.OnInit(e)
    ' must be done here in order to enable postback
    Page.RegisterRequiresPostBack(Me)
  End Sub

  ''' <summary>
  ''' Returning True makes the page call RaisePostDataChangedEvent later in the same request.
  ''' </summary>
  Public Overridable Function LoadPostData(ByVal key As String, ByVal vals As System.Collections.Specialized.NameValueCollection) As Boolean Implements IPostBackDataHandler.LoadPostData

    ' This key must match the name the text box posts under. CreateChildControls names it
    ' ID & "_textbox" in this control's naming container, so it posts as UniqueID & "_textbox".
    Dim sPostBackValue As String = vals.Item(key + "_textbox")
    Context.Trace.Write("LoadPostData:" & key, "Loaded postback value '" & sPostBackValue & "' from Request")

    ' This is the value CreateChildControls stored on the previous render, already clamped to the
    ' range.
    Dim sSavedValue As String = CStr(ViewState.Item(key + "_textbox"))
    Context.Trace.Write("LoadPostData:" & key, "Loaded existing value '" & sSavedValue & "' from viewstate")

    Dim sClient As String = CStr(ViewState.Item(key + "_target"))
    Context.Trace.Write("LoadPostData:" & key, "Loaded target '" & sClient & "' from viewstate")

    ' For up-level clients the script changes the text box itself, so only the posted text counts,
    ' and arrow fields are never checked. For any client, a text that differs from the saved one
    ' wins over arrow clicks: saved "5" and posted "7" sets _text to "7" and returns True.
    If (sClient = ClientTargetType.UpLevel.ToString) Or (sPostBackValue <> sSavedValue) Then
      If sPostBackValue <> sSavedValue Then
        _text = sPostBackValue
        Return True
      Else
        _text = sSavedValue
        Return False
      End If
    End If

    ' Image buttons post their click point as name.x and name.y, so a non-empty .x entry means
    ' that arrow was pressed. With saved "5" and Increment 1 the text becomes "6"; no clamping
    ' happens here, SetMaxMinValues does it when CreateChildControls runs.
    If vals.Item(key + "_imageup.x") <> "" Then
      Try
        _text = CStr(Integer.Parse(sSavedValue) + _increment)
        Context.Trace.Write("LoadPostData:" & key, "Incremented value to '" & _text)
      Catch
        Context.Trace.Write("LoadPostData:" & key, "Error reading viewstate: " & sSavedValue)
      End Try
      ' True is returned even when the saved value failed to parse, and _text then keeps what it
      ' held before.
      Return True
    End If

    If vals.Item(key + "_imagedown.x") <> "" Then
      Try
        _text = CStr(Integer.Parse(sSavedValue) - _increment)
        Context.Trace.Write("LoadPostData:" & key, "Decremented value to '" & _text)
      Catch
        Context.Trace.Write("LoadPostData:" & key, "Error reading viewstate: " & sSavedValue)
      End Try
      Return True
    End If

    ' Neither arrow was pressed and the text is unchanged, so the saved value stays and no
    ' event is raised.
    _text = sSavedValue
    Return False
  End Function

  Public Overridable Sub RaisePostDataChangedEvent() Implements IPostBackDataHandler.RaisePostDataChangedEvent

    OnValueChanged(EventArgs.Empty)

  End Sub

  ''' <summary>
  ''' Derived classes can override this to act on the change; calling the base raises ValueChanged.
  ''' </summary>
  Protected Overridable Sub OnValueChanged(ByVal e As EventArgs)

    Context.Trace.Write("OnValueChanged:" & UniqueID, "Raising ValueChanged event")

    RaiseEvent ValueChanged(Me, e)

  End Sub

#End Region

#Region " Public Properties "
  Public Property AutoPostback() As Boolean
    Get
      Return _autopostback
    End Get
    Set(ByVal Value As Boolean)
      _autopostback = Value
    End Set
  End Property

  Public Property Caption() As String
    Get
      Return _caption
    End Get
    Set(ByVal Value As String)
      _caption = Value
    End Set
  End Property

  ''' <summary>
  ''' Setting DownLevel skips browser detection; any other value, including UpLevel, still leads to
  ''' detection, which may downgrade it.
  ''' </summary>
  Public WriteOnly Property ClientTarget() As ClientTargetType
    Set(ByVal Value As ClientTargetType)
      _client = Value
    End Set
  End Property

  Public Property Columns() As Integer
    Get
      Return _columns
    End Get
    Set(ByVal Value As Integer)
      ' Accepts 1 to 999; the value also sets the text box width at 10 pixels per column.
      If Value > 0 And Value < 1000 Then
        _columns = Value
      Else
        Throw New Exception("Columns must be between 1 and 999")
      End If
    End Set
  End Property

  ''' <summary>
  ''' Stored in a private field instead of being passed to the base, so only the text box receives
  ''' the class, not the outer span.
  ''' </summary>
  Public Overrides Property CssClass() As String
    Get
      Return _cssclass
    End Get
    Set(ByVal Value As String)
      _cssclass = Value
    End Set
  End Property

  Public Property Increment() As Integer
    Get
      Return _increment
    End Get
    Set(ByVal Value As Integer)
      ' Zero and negative steps are rejected; the step drives both the server-side arrow handling
      ' and the script arguments.
      If Value > 0 Then
        _increment = Value
      Else
        Throw New Exception("Increment must be greater than zero")
      End If
    End Set
  End Property

  Public Property MaximumValue() As Integer
    Get
      Return _maxvalue
    End Get
    Set(ByVal Value As Integer)
      ' Each bound is checked only against the other's current value, so the order of assignment
      ' matters: with a range of 0 to 99, setting MinimumValue to 200 fails until MaximumValue is
      ' raised above 200.
      If Value > _minvalue Then
        _maxvalue = Value
      Else
        Throw New Exception("MaximumValue must be greater than the current MinimumValue")
      End If
    End Set
  End Property

  Public Property MinimumValue() As Integer
    Get
      Return _minvalue
    End Get
    Set(ByVal Value As Integer)
      If Value < _maxvalue Then
        _minvalue = Value
      Else
        Throw New Exception("MinimumValue must be less than the current MaximumValue")
      End If
    End Set
  End Property

  Public Property Text() As String
    Get
      Return _text
    End Get
    Set(ByVal Value As String)
      ' Parsing first rejects non-integer text, so the comparison below sees only integers.
      Try
        Dim i As Integer = Integer.Parse(Value)
      Catch
        Throw New Exception("Text property must represent a valid Integer value")
      End Try

      If CDbl(Value) >= _minvalue And CDbl(Value) <= _maxvalue Then
        _text = Value
        ' Rewrites the accepted text in canonical form, for example " 7" is stored as "7".
        SetMaxMinValues()
      Else
        Throw New Exception("Text property must be withinthe current MinimumValue and MaximumValue")
      End If
    End Set
  End Property

  Public Property Value() As Integer
    Get
      ' If _text does not parse, the property returns MinimumValue, as SetMaxMinValues sets it.
      Try
        Return Integer.Parse(_text)
      Catch
        Return _minvalue
      End Try
    End Get
    Set(ByVal Value As Integer)
      ' The range check already holds here, so the number's string form is stored directly without
      ' SetMaxMinValues.
      If Value >= _minvalue And Value <= _maxvalue Then
        _text = Value.ToString
      Else
        Throw New Exception("Value property must be within the current MinimumValue and MaximumValue")
      End If
    End Set
  End Property
#End Region

#Region " Create The Control "
  Protected Overrides Sub CreateChildControls()

    ' With the underscore this equals the key LoadPostData receives plus "_", so the view state
    ' entries written below are exactly the ones it reads.
    sCID = Me.UniqueID & "_"

    ' Clamping before saving keeps an in-range integer string in view state: with range 0 to 99,
    ' "abc" becomes "0" and "150" becomes "99".
    SetMaxMinValues()

    ViewState(sCID & "textbox") = _text
    Context.Trace.Write("CreateChildControls:" & UniqueID, "Saved value '" & _text & "' in viewstate")

    ' Detection starts from DownLevel and upgrades only script-capable IE or Netscape at major
    ' version 5 or later, or Opera at 6 or later; every other browser keeps the table layout
    ' without script.
    If _client <> ClientTargetType.DownLevel Then
      _client = ClientTargetType.DownLevel

      Dim objBrowser As HttpBrowserCapabilities = Me.Context.Request.Browser

      If CBool(objBrowser("JavaScript")) Then
        Dim sBrowser As String = objBrowser("Browser")

        Dim sVersion As String = objBrowser("MajorVersion")

        If sBrowser = "IE" And CDbl(sVersion) >= 5 Then
          _client = ClientTargetType.UpLevel
          _usetable = False
          _usecss2 = True
        End If

        ' Netscape keeps the table layout but still gets the script, because _usecss2 controls
        ' only the script and _usetable only the layout.
        If sBrowser = "Netscape" And CDbl(sVersion) >= 5 Then
          _client = ClientTargetType.UpLevel
          _usetable = True
          _usecss2 = True
        End If

        If sBrowser = "Opera" And CDbl(sVersion) >= 6 Then
          _client = ClientTargetType.UpLevel
          _usetable = False
          _usecss2 = True
        End If
      End If
    End If

    ' LoadPostData reads this back to decide whether arrow clicks were handled on the client or
    ' must be applied from the posted button coordinates.
    ViewState(sCID & "target") = _client.ToString
    Context.Trace.Write("CreateChildControls:" & UniqueID, "Saved target '" & _client.ToString & "' in viewstate")

    If _usetable = False Then
      CreateCSS2Controls()
    Else
      CreateHTMLTable()
    End If

    If _usecss2 Then
      InjectClientScript()
    End If

    ' Trace output only; it does not affect rendering.
    Context.Trace.Write("Property Values", Me.UniqueID & ".AutoPostback = " & AutoPostback.ToString)
    Context.Trace.Write("Property Values", Me.UniqueID & ".Caption = '" & Context.Server.HtmlEncode(Caption) & "'")
    Context.Trace.Write("Property Values", Me.UniqueID & ".Columns = " & Columns.ToString)
    Context.Trace.Write("Property Values", Me.UniqueID & ".CssClass = '" & CssClass & "'")
    Context.Trace.Write("Property Values", Me.UniqueID & ".Increment = " & Increment.ToString)
    Context.Trace.Write("Property Values", Me.UniqueID & ".MaximumValue = " & MaximumValue.ToString)
    Context.Trace.Write("Property Values", Me.UniqueID & ".MinimumValue = " & MinimumValue.ToString)
    Context.Trace.Write("Property Values", Me.UniqueID & ".Text = '" & Text & "'")
    Context.Trace.Write("Property Values", Me.UniqueID & ".Value = " & Value.ToString)

  End Sub
  ''' <summary>
  ''' Called both on render and by the Text setter, so _text always leaves here as a parseable
  ''' integer within the range.
  ''' </summary>
  Private Sub SetMaxMinValues()
    Dim iCheck As Integer
    Try
      iCheck = Integer.Parse(_text)
    Catch
      iCheck = _minvalue
    End Try

    If iCheck < _minvalue Then iCheck = _minvalue
    If iCheck > _maxvalue Then iCheck = _maxvalue

    _text = iCheck.ToString

  End Sub
  ''' <summary>
  ''' The relatively positioned span is the reference box for the absolutely placed arrows, so their
  ''' left and top offsets are measured from the start of the text box.
  ''' </summary>
  Private Sub CreateCSS2Controls()

    Controls.Add(New LiteralControl(_caption))

    Dim oSpan As New HtmlGenericControl("span")
    oSpan.Style("position") = "relative"
    Controls.Add(oSpan)

    oTextBox = New TextBox
    With oTextBox
      .ID = ID & "_textbox"
      If _cssclass <> "" Then .CssClass = _cssclass
      .Columns = _columns
      .Style("top") = "0"
      .Style("left") = "0"
      ' With 3 columns the width is "30px". The arrows below use the same value as their left
      ' offset, so they sit just right of the box.
      .Style("width") = (_columns * 10).ToString & "px"
      .Style("text-align") = "right"
      .Text = _text
    End With
    oSpan.Controls.Add(oTextBox)

    oImageUp = New ImageButton
    With oImageUp
      .ID = ID & "_imageup"
      .Style("position") = "absolute"
      .Style("top") = "0"
      .Style("left") = oTextBox.Style("width")
      .Width = New Unit(16)
      .Height = New Unit(10)
      .ImageUrl = "~/images/spin-up.gif"
      .AlternateText = "+" & _increment.ToString
      .BorderStyle = BorderStyle.None
      .BorderWidth = New Unit(0)
      .Attributes.Add("border", "0")
    End With
    oSpan.Controls.Add(oImageUp)

    oImageDown = New ImageButton
    With oImageDown
      .ID = ID & "_imagedown"
      .Style("position") = "absolute"
      ' The down arrow starts at 10px, which is the height of the up arrow, so the two stack with
      ' no gap.
      .Style("top") = "10px"
      .Style("left") = oTextBox.Style("width")
      .Width = New Unit(16)
      .Height = New Unit(10)
      .ImageUrl = "~/images/spin-down.gif"
      .AlternateText = "-" & _increment.ToString
      .BorderStyle = BorderStyle.None
      .BorderWidth = New Unit(0)
      .Attributes.Add("border", "0")
    End With
    oSpan.Controls.Add(oImageDown)

  End Sub
  ''' <summary>
  ''' Builds one row of three cells: caption, text box, and both arrows stacked with a line break.
  ''' Every border, padding and spacing is zeroed so the arrows sit against the box.
  ''' </summary>
  Private Sub CreateHTMLTable()

    Dim oTable As New Table
    With oTable
      .BorderStyle = BorderStyle.None
      .BorderWidth = New Unit(0)
      .CellPadding = 0
      .CellSpacing = 0
    End With


    Dim oRow As New TableRow
    oTable.Controls.Add(oRow)
    With oRow
      .BorderStyle = BorderStyle.None
      .BorderWidth = New Unit(0)
    End With

    Dim oCell As New TableCell
    oRow.Controls.Add(oCell)
    With oCell
      .Controls.Add(New LiteralControl(_caption))
      .BorderStyle = BorderStyle.None
      .BorderWidth = New Unit(0)
      .VerticalAlign = VerticalAlign.Middle
    End With

    oCell = New TableCell
    oRow.Controls.Add(oCell)
    With oCell
      .BorderStyle = BorderStyle.None
      .BorderWidth = New Unit(0)
      .VerticalAlign = VerticalAlign.Middle
    End With

    oTextBox = New TextBox
    oCell.Controls.Add(oTextBox)
    With oTextBox
      .ID = ID & "_textbox"
      If _cssclass <> "" Then .CssClass = _cssclass
      .Columns = _columns
      .Style("width") = (_columns * 10).ToString & "px"
      .Style("text-align") = "right"
      .Text = _text
    End With


    oCell = New TableCell
    oRow.Controls.Add(oCell)
    With oCell
      .BorderStyle = BorderStyle.None
      .BorderWidth = New Unit(0)
      .VerticalAlign = VerticalAlign.Middle
    End With

    oImageUp = New ImageButton
    With oImageUp
      .ID = ID & "_imageup"
      .Width = New Unit(16)
      .Height = New Unit(10)
      .ImageUrl = "~/images/spin-up.gif"
      .AlternateText = "+" & _increment.ToString
      .BorderStyle = BorderStyle.None
      .BorderWidth = New Unit(0)
      .Attributes.Add("border", "0")
    End With
    oCell.Controls.Add(oImageUp)
    oCell.Controls.Add(New LiteralControl("<br />"))

    oImageDown = New ImageButton
    With oImageDown
      .ID = ID & "_imagedown"
      .Width = New Unit(16)
      .Height = New Unit(10)
      .ImageUrl = "~/images/spin-down.gif"
      .AlternateText = "-" & _increment.ToString
      .BorderStyle = BorderStyle.None
      .BorderWidth = New Unit(0)
      .Attributes.Add("border", "0")
    End With
    oCell.Controls.Add(oImageDown)

    Me.Controls.Add(oTable)

  End Sub
  ''' <summary>
  ''' The script include is registered once per page under a fixed key, however many spin boxes the
  ''' page holds; each instance then wires its own elements with its own arguments.
  ''' </summary>
  Private Sub InjectClientScript()

    Dim sAutoPostback As String = "false"
    If _autopostback Then sAutoPostback = "true"

    ' All four handlers get the same argument list. For ID "Spin1" with the defaults this is
    ' 'Spin1_textbox', 0, 99, 1, false.
    Dim sParams As String = "'" + oTextBox.ClientID + "', " + _minvalue.ToString + ", " + _maxvalue.ToString + ", " + _increment.ToString + ", " + sAutoPostback

    Dim script As String
    If Not Page.IsClientScriptBlockRegistered("BranorixAdaptiveSpinBox") Then
      Dim ScriptLocation As String = "/aspnet_client/custom/"
      script = "<script language='javascript' src='" + ScriptLocation + "spinbox.js'></script>"
      Page.RegisterClientScriptBlock("BranorixAdaptiveSpinBox", script)
    End If

    ' Each handler returns what the script function returns, so the script decides whether the
    ' image button's own submit goes ahead.
    oImageUp.Attributes.Add("onclick", "return incrementValue(" + sParams + ")")
    oImageDown.Attributes.Add("onclick", "return decrementValue(" + sParams + ")")
    oTextBox.Attributes.Add("onblur", "return checkValue(" + sParams + ")")
    oTextBox.Attributes.Add("onkeydown", "return keyDown(event, " + sParams + ")")

  End Sub
#End Region

#Region " Enumerations "
  ''' <summary>
  ''' After CreateChildControls runs, AutoDetect is never what gets saved: the view state holds
  ''' UpLevel or DownLevel as text, which LoadPostData compares by name.
  ''' </summary>
  Enum ClientTargetType
    AutoDetect = 0
    UpLevel = 1
    DownLevel = 2
  End Enum
#End Region

  ''' <summary>
  ''' Raised through OnValueChanged after LoadPostData reports a change.
  ''' </summary>
  Public Event ValueChanged As EventHandler
End Class
