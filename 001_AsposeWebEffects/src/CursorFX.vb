' Builds client-side pointer effects for an ASP.NET page. Each public shared method assembles a
' JavaScript program as a string, splices in the caller's colours, text, fonts and numbers, and
' passes it to one of two private helpers. Those helpers wrap the program in a script tag and
' register it with the page. The generated scripts create their own absolutely positioned elements
' with document.write while the page is parsed, record the pointer in a mousemove handler, and
' move the elements from a timer loop. Every method except RotatingArrows registers its startup
' script under the key CursorFX777, so only the first of those effects registered on a page is
' emitted.
Imports Microsoft.VisualBasic
Imports System.Web
Imports System.Web.UI
Imports System.Web.UI.WebControls
Imports System.Drawing
Imports System.Text

''' <summary>
''' Holds only shared methods and no state, so each call works only on the Page passed in. A
''' registration reaches the output only if it is made before the page renders.
''' </summary>
Public Class CursorFX
    ''' <summary>
    ''' Draws a vertical and a horizontal line that cross at the pointer and span the window. Each
    ''' line is a 1x1 div whose left or top border is stretched, so bDotted and nWidth set the
    ''' border style and thickness, not the div size.
    ''' </summary>
    Public Shared Sub CrossHairs(ByRef pgSender As Page, ByRef cLColor As Color, _
                            Optional ByVal bDotted As Boolean = True, _
                            Optional ByVal nWidth As Integer = 1)
        ' IIf returns Object, so the result is joined as text: the defaults give "dotted 1px", and
        ' bDotted False with nWidth 3 gives "solid 3px". The value feeds the CSS border shorthand
        ' together with the colour.
        Dim sOut As String = IIf(bDotted, "dotted ", "solid ") & nWidth & "px"
        Dim sJava As String = ""
        ' Because && binds tighter than ||, the script runs when getElementById and
        ' addEventListener both exist, or when attachEvent exists; otherwise nothing is written or
        ' hooked.
        sJava += "if ((document.getElementById) && window.addEventListener || window.attachEvent){"
        sJava += "	(function(){"
        ' ColorTranslator.ToHtml gives either a colour name or a #RRGGBB string; the alpha channel
        ' is not carried over.
        sJava += "		var hairCol = '" & ColorTranslator.ToHtml(cLColor) & "';"
        sJava += "		var d = document;"
        sJava += "		var my = -10;"
        sJava += "		var mx = -10;"
        sJava += "		var r;"
        sJava += "		var vert = '';"
        sJava += "		var hori = '';"
        ' The count of divs already in the document becomes the suffix of the ids ver and hor, so
        ' copies of this pattern written at different points get different ids.
        sJava += "		var idx = document.getElementsByTagName('div').length;"
        sJava += "		var thehairs = ""<div id='ver"" + idx + ""' style='position:absolute;top:-2px;left:-2px;"""
        sJava += "		+ ""height:1px;width:1px;font-size:1px;border-left:" & sOut & " "" + hairCol + ""'><\/div>"""
        sJava += "		+ ""<div id='hor"" + idx + ""' style='position:absolute;top:-2px;left:-2px;"""
        sJava += "		+ ""height:1px;width:1px;font-size:1px;border-top:" & sOut & " "" + hairCol + ""'><\/div>"";"
        ' document.write inserts markup in place only while the page is still being parsed, which
        ' is why this runs immediately and not from the load handler.
        sJava += "		document.write(thehairs);"
        sJava += "		var pix = 'px';"
        sJava += "		var domWw = (typeof window.innerWidth == 'number');"
        sJava += "		var domSy = (typeof window.pageYOffset == 'number');"
        ' r is the object later read for viewport size and scroll. It is the window when
        ' innerWidth exists, else documentElement when its clientWidth is non-zero, else the body.
        sJava += "      if (domWw) r = window;"
        sJava += "      else{"
        sJava += "          if (d.documentElement && "
        sJava += "              typeof d.documentElement.clientWidth == ""number"" && "
        sJava += "              d.documentElement.clientWidth != 0)"
        sJava += "              r = d.documentElement;"
        sJava += "          else{"
        sJava += "              if (d.body && "
        sJava += "              typeof d.body.clientWidth == ""number"")"
        sJava += "              r = d.body;"
        sJava += "          }"
        sJava += "      }"
        ' Stretches the vertical line to the viewport height minus 2 px and the horizontal line to
        ' the full width. It runs at load and on every resize.
        sJava += "		function jsHairs777(){"
        sJava += "			if (domWw){"
        sJava += "				vert.height = r.innerHeight - 2 + pix;"
        sJava += "				hori.width = '100%';"
        sJava += "			} else {"
        sJava += "				vert.height = r.clientHeight - 2 + pix;"
        sJava += "				hori.width = r.clientWidth + pix;"
        sJava += "			}"
        sJava += "		}"
        ' Returns the vertical scroll offset for 0 and the horizontal offset for any other value,
        ' reading whichever properties the browser supports.
        sJava += "		function jsScrl777(yx){"
        sJava += "			var y,x;"
        sJava += "			if (domSy){"
        sJava += "				y = r.pageYOffset;"
        sJava += "				x = r.pageXOffset;"
        sJava += "			} else {"
        sJava += "				y = r.scrollTop;"
        sJava += "				x = r.scrollLeft;"
        sJava += "			}"
        sJava += "			return (yx == 0)?y:x;"
        sJava += "		}"
        ' Keeps my relative to the viewport by subtracting pageYOffset, then adds the scroll back
        ' when placing the horizontal line. Example: pageY 500 with 200 scrolled gives my 295 and
        ' a top of 495px. The vertical line always starts at the top of the visible area.
        sJava += "		function mouse(e){"
        sJava += "			var msy = (domSy)?window.pageYOffset:0;"
        sJava += "			if (!e) {e = window.event;}"
        sJava += "			if (typeof e.pageY == 'number'){"
        sJava += "				my = e.pageY - 5 - msy;"
        sJava += "				mx = e.pageX - 4;"
        sJava += "			} else {"
        sJava += "				my = e.clientY - 6 - msy;"
        sJava += "				mx = e.clientX - 6;"
        sJava += "			}"
        sJava += "			vert.top = jsScrl777(0) + pix;"
        sJava += "			vert.left = mx + pix;"
        sJava += "			hori.top = my + jsScrl777(0) + pix;"
        sJava += "		}"
        ' Re-applies the vertical positions every 300 ms, so the lines stay in place when the page
        ' scrolls without the pointer moving.
        sJava += "		function jsMove777(){"
        sJava += "			vert.top = jsScrl777(0) + pix;"
        sJava += "			hori.top = my + jsScrl777(0) + pix;"
        sJava += "			setTimeout(jsMove777,300);"
        sJava += "		}"
        ' Runs on load, when both divs exist, and caches their style objects for the other
        ' functions. Until then vert and hori are still empty strings, so pointer moves before
        ' load move nothing.
        sJava += "		function jsBegin777(){"
        sJava += "			vert = document.getElementById('ver'+idx).style;"
        sJava += "			hori = document.getElementById('hor'+idx).style;"
        sJava += "			jsHairs777();"
        sJava += "			jsMove777();"
        sJava += "		}"
        sJava += "		if (window.addEventListener){"
        sJava += "			window.addEventListener('load',jsBegin777,false);"
        sJava += "			window.addEventListener('resize',jsHairs777,false);"
        sJava += "			document.addEventListener('mousemove',mouse,false);"
        sJava += "		} else if (window.attachEvent) {"
        sJava += "			window.attachEvent('onload',jsBegin777);"
        sJava += "			window.attachEvent('onresize',jsHairs777);"
        sJava += "			document.attachEvent('onmousemove',mouse);"
        sJava += "		} "
        sJava += "	})();"
        sJava += "}"
        ' Shares the CursorFX777 key with the other startup effects.
        WriteJava(pgSender, sJava, "CursorFX777")
    End Sub


    ''' <summary>
    ''' Cycles the body cursor through four resize cursors so that it looks like a turning arrow.
    ''' The body cursor is inherited only by elements without their own cursor style.
    ''' </summary>
    Public Shared Sub RotatingArrows(ByRef pgSender As Page, _
                            Optional ByVal nSpeed As Integer = 60, _
                            Optional ByVal bCounterClock As Boolean = False)
        ' Out-of-range speeds are clamped to 0 to 100 rather than rejected.
        If nSpeed > 100 Then nSpeed = 100
        If nSpeed < 0 Then nSpeed = 0
        ' A higher speed gives a shorter wait. The default 60 gives 200 - 120 = 80 ms per frame, 0
        ' gives 200 ms, and 100 gives 0 ms.
        Dim nWait As Integer = 200 - (nSpeed * 2)
        ' sJava starts as Nothing, and += treats it as an empty string.
        Dim sJava As String

        sJava += "var cursors = new Array('e-resize','ne-resize','n-resize','se-resize');"
        sJava += "var CsrDex777 = 0;"
        ' With bCounterClock False the order e, ne, n, se is reversed to se, n, ne, e before the
        ' loop starts.
        If Not bCounterClock Then sJava += "cursors.reverse();"
        sJava += "function jsCsrRotate777(){"
        sJava += "	document.body.style.cursor=cursors[CsrDex777];"
        sJava += "	CsrDex777++;"
        ' The index wraps to 0 after the last cursor, so the cycle repeats forever.
        sJava += "	if (CsrDex777 == cursors.length) {CsrDex777=0;}"
        sJava += "	setTimeout('jsCsrRotate777()'," & nWait & ")"
        sJava += "}"
        ' The function goes in as a client script block, which ASP.NET writes near the top of the
        ' form. The call below goes in as a startup script near the end, so the function exists
        ' before it is called.
        WriteJavaFunction(pgSender, sJava, "CursorFX777")

        ' sJava is replaced by the single call that starts the loop, under its own key.
        sJava = "jsCsrRotate777();"
        WriteJava(pgSender, sJava, "StartCursor777")
    End Sub


    ''' <summary>
    ''' Hangs seven copies of sChr from the pointer. They behave like weights joined by springs,
    ''' pulled down by gravity and bouncing off the bottom and side edges of the window. The physics
    ''' constants are fixed in the script.
    ''' </summary>
    Public Shared Sub SpringBall(ByRef pgSender As Page, _
                            ByRef cColor As Color, _
                            Optional ByVal sChr As String = ChrW(183), _
                            Optional ByVal nFontSize As Integer = 48, _
                            Optional ByVal sFont As String = "Verdana,Tahoma")
        Dim sJava As String

        ' In the constants below, DELTAT is the time step, SEGLEN each spring's rest length in
        ' pixels and SPRINGK its stiffness. RESISTANCE damps velocity, STOPVEL and STOPACC are
        ' freeze thresholds, DOTSIZE is the edge margin, and BOUNCE is the share of speed kept
        ' after hitting an edge.
        sJava += "var nDots = 7;"
        sJava += "var Xpos = 0;"
        sJava += "var Ypos = 0;"
        sJava += "var DELTAT = .01;"
        sJava += "var SEGLEN = 10;"
        sJava += "var SPRINGK = 10;"
        sJava += "var MASS = 1;"
        sJava += "var GRAVITY = 50;"
        sJava += "var RESISTANCE = 10;"
        sJava += "var STOPVEL = 0.1;"
        sJava += "var STOPACC = 0.1;"
        sJava += "var DOTSIZE = 11;"
        sJava += "var BOUNCE = 0.75;"
        sJava += "var isNetscape = navigator.appName=='Netscape';"
        sJava += "var followmouse = true;"


        sJava += "var dots = new Array();"
        ' dot0 is hidden because it is pinned to the pointer and serves only as the anchor for the
        ' visible chain formed by dot1 to dot6.
        sJava += "var sDiv1 = '<div id=""dot0"" style=""position: absolute; visibility: hidden; height: 11; width: 11;""><font face=""" & sFont & """ style=""font-size: " & nFontSize & "pt"" color=""" & ColorTranslator.ToHtml(cColor) & """>" & sChr & "</font></div>';"
        sJava += "var sDiv2 = '<div id=""dot1"" style=""position: absolute; height: 11; width: 11;""><font face=""" & sFont & """ style=""font-size: " & nFontSize & "pt"" color=""" & ColorTranslator.ToHtml(cColor) & """>" & sChr & "</font></div>';"
        sJava += "var sDiv3 = '<div id=""dot2"" style=""position: absolute; height: 11; width: 11;""><font face=""" & sFont & """ style=""font-size: " & nFontSize & "pt"" color=""" & ColorTranslator.ToHtml(cColor) & """>" & sChr & "</font></div>';"
        sJava += "var sDiv4 = '<div id=""dot3"" style=""position: absolute; height: 11; width: 11;""><font face=""" & sFont & """ style=""font-size: " & nFontSize & "pt"" color=""" & ColorTranslator.ToHtml(cColor) & """>" & sChr & "</font></div>';"
        sJava += "var sDiv5 = '<div id=""dot4"" style=""position: absolute; height: 11; width: 11;""><font face=""" & sFont & """ style=""font-size: " & nFontSize & "pt"" color=""" & ColorTranslator.ToHtml(cColor) & """>" & sChr & "</font></div>';"
        sJava += "var sDiv6 = '<div id=""dot5"" style=""position: absolute; height: 11; width: 11;""><font face=""" & sFont & """ style=""font-size: " & nFontSize & "pt"" color=""" & ColorTranslator.ToHtml(cColor) & """>" & sChr & "</font></div>';"
        sJava += "var sDiv7 = '<div id=""dot6"" style=""position: absolute; height: 11; width: 11;""><font face=""" & sFont & """ style=""font-size: " & nFontSize & "pt"" color=""" & ColorTranslator.ToHtml(cColor) & """>" & sChr & "</font></div>';"
        sJava += "document.write(sDiv1);"
        sJava += "document.write(sDiv2);"
        sJava += "document.write(sDiv3);"
        sJava += "document.write(sDiv4);"
        sJava += "document.write(sDiv5);"
        sJava += "document.write(sDiv6);"
        sJava += "document.write(sDiv7);"
        ' Called before its definition; this works because function declarations are hoisted.
        ' Every dot starts at the current pointer values, which are 0,0 at first.
        sJava += "jsBegin777();"
        sJava += "function jsBegin777() {"
        sJava += "var i = 0;"
        sJava += "for (i = 0; i < nDots; i++) {"
        sJava += "dots[i] = new dot(i);"
        sJava += "}"
        sJava += "if (!isNetscape) {"
        sJava += "}"
        sJava += "for (i = 0; i < nDots; i++) {"
        sJava += "dots[i].obj.left = dots[i].X;"
        sJava += "dots[i].obj.top = dots[i].Y;"
        sJava += "}"
        sJava += "if (isNetscape) {"
        sJava += "jsStartSpringBall777();"
        sJava += "} else {"
        sJava += "setTimeout('jsStartSpringBall777()', 100);"
        sJava += "   }"
        sJava += "}"

        ' Each dot holds its position, its velocity, and obj, the style or layer object found by
        ' evaluating the element's name as a global.
        sJava += "function dot(i) {"
        sJava += "this.X = Xpos;"
        sJava += "this.Y = Ypos;"
        sJava += "this.dx = 0;"
        sJava += "this.dy = 0;"
        sJava += "if (isNetscape) {	"
        sJava += "this.obj = eval('document.dot' + i);"
        sJava += "} else {"
        sJava += "this.obj = eval('dot' + i + '.style');"
        sJava += "   }"
        sJava += "}"

        ' Advances the simulation every 20 ms, with no stop.
        sJava += "function jsStartSpringBall777() {	"
        sJava += "setInterval('jsSpringBall777()', 20);"
        sJava += "}"

        sJava += "function setInitPositions(dots) {"
        sJava += "var startloc = document.all.tags('LI');"
        sJava += "var i = 0;"
        sJava += "for (i = 0; i < startloc.length && i < (nDots - 1); i++) {"
        sJava += "dots[i+1].X = startloc[i].offsetLeft"
        sJava += "startloc[i].offsetParent.offsetLeft - DOTSIZE;"
        sJava += "dots[i+1].Y = startloc[i].offsetTop +"
        sJava += "startloc[i].offsetParent.offsetTop + 2*DOTSIZE;"
        sJava += "}"
        sJava += "dots[0].X = dots[1].X;"
        sJava += "dots[0].Y = dots[1].Y - SEGLEN;"
        sJava += "}"

        ' The handlers only record the pointer in page coordinates. The timer step reads those
        ' values, so the chain reacts at most once per tick.
        sJava += "function MoveHandler(e) {"
        sJava += "Xpos = e.pageX;"
        sJava += "Ypos = e.pageY;	  "
        sJava += "return true;"
        sJava += "}"

        sJava += "function MoveHandlerIE() {"
        sJava += "Xpos = window.event.x + document.body.scrollLeft;"
        sJava += "Ypos = window.event.y + document.body.scrollTop;	  "
        sJava += "}"

        sJava += "if (isNetscape) {"
        sJava += "document.captureEvents(Event.MOUSEMOVE);"
        sJava += "document.onMouseMove = MoveHandler;"
        sJava += "} else {"
        sJava += "document.onmousemove = MoveHandlerIE;"
        sJava += "}"

        sJava += "function vec(X, Y)"
        sJava += "{"
        sJava += "this.X = X;"
        sJava += "this.Y = Y;"
        sJava += "}"
        sJava += ""
        ' Adds the pull of dot i on dot j to spring when the two dots are more than SEGLEN apart;
        ' closer than that the spring is slack. Example: dot i 30 px straight below dot j gives a
        ' force of 10 * (30 - 10) = 200, all on Y and toward i.
        sJava += "function springForce(i, j, spring)"
        sJava += "{"
        sJava += "var dx = (dots[i].X - dots[j].X);"
        sJava += "var dy = (dots[i].Y - dots[j].Y);"
        sJava += "var len = Math.sqrt(dx*dx + dy*dy);"
        sJava += "if (len > SEGLEN) {"
        sJava += "var springF = SPRINGK * (len - SEGLEN);"
        sJava += "spring.X += (dx / len) * springF;"
        sJava += "spring.Y += (dy / len) * springF;"
        sJava += "   }"
        sJava += "}"

        sJava += "function jsSpringBall777() {	"
        sJava += "var start = 0;"
        ' With followmouse on, dot0 jumps to the pointer and is left out of the physics. The loop
        ' then starts at dot1, and dot0 only anchors dot1's spring.
        sJava += "if (followmouse) {"
        sJava += "dots[0].X = Xpos;"
        sJava += "dots[0].Y = Ypos;	"
        sJava += "start = 1;"
        sJava += "}"
        sJava += "for (i = start ; i < nDots; i++ ) {"
        sJava += "var spring = new vec(0, 0);"
        sJava += "if (i > 0) {"
        ' End dots have one neighbour and inner dots have two, so each spring contributes its pull
        ' to both of its ends.
        sJava += "springForce(i-1, i, spring);"
        sJava += "}"
        sJava += "if (i < (nDots - 1)) {"
        sJava += "springForce(i+1, i, spring);"
        sJava += "}"
        sJava += "var resist = new vec(-dots[i].dx * RESISTANCE, -dots[i].dy * RESISTANCE);"
        ' MASS is 1, so acceleration is net force plus GRAVITY on Y. Continuing the 200 px example
        ' with the dot at rest, accel.Y is 250 and dy becomes 0.01 * 250 = 2.5 px per tick.
        sJava += "var accel = new vec((spring.X + resist.X)/ MASS, (spring.Y + resist.Y)/ MASS + GRAVITY);"
        sJava += "dots[i].dx += (DELTAT * accel.X);"
        sJava += "dots[i].dy += (DELTAT * accel.Y);"
        ' A dot that is both nearly still and nearly unforced has its velocity zeroed, so the
        ' chain settles instead of creeping.
        sJava += "if (Math.abs(dots[i].dx) < STOPVEL &&"
        sJava += "Math.abs(dots[i].dy) < STOPVEL &&"
        sJava += "Math.abs(accel.X) < STOPACC &&"
        sJava += "Math.abs(accel.Y) < STOPACC) {"
        sJava += "dots[i].dx = 0;"
        sJava += "dots[i].dy = 0;"
        sJava += "}"
        sJava += "dots[i].X += dots[i].dx;"
        sJava += "dots[i].Y += dots[i].dy;"
        sJava += "var height, width;"
        sJava += "if (isNetscape) {"
        sJava += "height = window.innerHeight + document.scrollTop;"
        sJava += "width = window.innerWidth + document.scrollLeft;"
        sJava += "} else {	"
        sJava += "height = document.body.clientHeight + document.body.scrollTop;"
        sJava += "width = document.body.clientWidth + document.body.scrollLeft;"
        sJava += "}"
        ' Only downward motion is reversed at the bottom, keeping 75% of the speed, and Y is
        ' snapped back inside. The side edges below follow the same rule, and there is no check at
        ' the top.
        sJava += "if (dots[i].Y >=  height - DOTSIZE - 1) {"
        sJava += "if (dots[i].dy > 0) {"
        sJava += "dots[i].dy = BOUNCE * -dots[i].dy;"
        sJava += "}"
        sJava += "dots[i].Y = height - DOTSIZE - 1;"
        sJava += "}"
        sJava += "if (dots[i].X >= width - DOTSIZE) {"
        sJava += "if (dots[i].dx > 0) {"
        sJava += "dots[i].dx = BOUNCE * -dots[i].dx;"
        sJava += "}"
        sJava += "dots[i].X = width - DOTSIZE - 1;"
        sJava += "}"
        sJava += "if (dots[i].X < 0) {"
        sJava += "if (dots[i].dx < 0) {"
        sJava += "dots[i].dx = BOUNCE * -dots[i].dx;"
        sJava += "}"
        sJava += "dots[i].X = 0;"
        sJava += "}"
        sJava += "dots[i].obj.left = dots[i].X;			"
        sJava += "dots[i].obj.top =  dots[i].Y;		"
        sJava += "   }"
        sJava += "}"

        WriteJava(pgSender, sJava, "CursorFX777")
    End Sub


    ''' <summary>
    ''' Spins the message, one character per element, around an ellipse that lags behind the
    ''' pointer.
    ''' </summary>
    Public Shared Sub TextCircle(ByRef pgSender As Page, _
                            ByVal sMsgText As String, _
                            ByRef cColor As Color, _
                            Optional ByVal nFontSize As Integer = 3, _
                            Optional ByVal sFont As String = "Verdana,Tahoma", _
                            Optional ByVal nSpeed As Integer = 2, _
                            Optional ByVal bReverse As Boolean = False, _
                            Optional ByVal nDrag As Integer = 3)
        Dim nReverse As Integer = IIf(bReverse, -1, 1)
        ' Visual Basic's / divides as floating point, so the default nDrag of 3 becomes 0.3, the
        ' fraction of the remaining gap closed each frame. nDrag 10 follows the pointer exactly
        ' and 0 never moves.
        Dim fDrag As Double = nDrag / 10
        ' The default 2 gives 0.2, or -0.2 with bReverse. The script names this value rotation and
        ' names the drag factor speed.
        Dim fSpeed As Double = nSpeed / 10 * nReverse
        Dim sJava As String

        sJava += "var msg='" & HttpUtility.JavaScriptStringEncode(sMsgText) & "';"
        sJava += "var font='" & HttpUtility.JavaScriptStringEncode(sFont) & "';"
        sJava += "var size=" & nFontSize & ";"
        sJava += "var color='" & ColorTranslator.ToHtml(cColor) & "';"
        ' Script numbers take a decimal point, whatever the server's culture.
        sJava += "var speed=" & fDrag.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";"
        sJava += "var rotation=" & fSpeed.ToString(System.Globalization.CultureInfo.InvariantCulture) & ";"
        ' ns and ie hold document.layers and document.all; markup is written and the pointer
        ' hooked only when one of them exists.
        sJava += "var ns=(document.layers);"
        sJava += "var ie=(document.all);"
        sJava += "var msg=msg.split('');"
        sJava += "var n=msg.length; "
        ' a is both the vertical radius and each character box's size: the default size of 3 gives
        ' 45 px.
        sJava += "var a=size*15;"
        sJava += "var currStep=0;"
        sJava += "var ymouse=0;"
        sJava += "var xmouse=0;"
        sJava += "var scrll=0;"
        sJava += "var props=""<font face=""+font+"" size=""+size+"" color=""+color+"">"";"
        ' In the document.all branch, pageYOffset is forced to 0 so adding it later has no effect;
        ' scrolling there is handled by moving the outer div.
        sJava += "if (ie)"
        sJava += "window.pageYOffset=0;"
        sJava += "	if (ns){"
        sJava += "	for (i=0; i < n; i++)"
        sJava += "		document.write('<layer name=""nsmsg'+i+'"" top=0 left=0 height='+a+' width='+a+'><center>'+props+msg[i]+'</font></center></layer>');"
        sJava += "	}"
        sJava += "	if (ie){"
        sJava += "		document.write('<div id=""outer"" style=""position:absolute;top:0px;left:0px""><div style=""position:relative"">');"
        sJava += "		for (i=0; i < n; i++)"
        ' Every character div gets the id iemsg. The animation reads iemsg[i], which relies on the
        ' repeated id being exposed as an indexed collection.
        sJava += "			document.write('<div id=""iemsg"" style=""position:absolute;top:0px;left:0;height:'+a+';width:'+a+';text-align:center;font-weight:regular;cursor:default"">'+props+msg[i]+'</font></div>');"
        sJava += "			document.write('</div></div>');"
        sJava += "	}"
        sJava += "	(ns)?window.captureEvents(Event.MOUSEMOVE):0;"
        sJava += "function Mouse(evnt){"
        sJava += "	ymouse = (ns)?evnt.pageY+20-(window.pageYOffset):event.y;"
        sJava += "	xmouse = (ns)?evnt.pageX+20:event.x-20;"
        sJava += "}"
        sJava += "if (ns||ie)"
        sJava += "(ns)?window.onMouseMove=Mouse:document.onmousemove=Mouse;"
        ' y and x are the rounded centres written to the page, while Y and X keep the unrounded
        ' running values, one per character.
        sJava += "y=new Array();"
        sJava += "x=new Array();"
        sJava += "Y=new Array();"
        sJava += "X=new Array();"
        sJava += "for (i=0; i < n; i++){"
        sJava += "	y[i]=0;"
        sJava += "	x[i]=0;"
        sJava += "	Y[i]=0;"
        sJava += "	X[i]=0;"
        sJava += "}"
        ' Starts the loop immediately; jsDrag777 is hoisted.
        sJava += "jsDrag777();"
        ' Character i sits at its own lagged centre plus an angle of (currStep + i) / 3.8 radians.
        ' The horizontal radius is 2a, so consecutive characters are about 15 degrees apart and
        ' roughly 24 fit around the ring.
        sJava += "function jsBegin777(){"
        sJava += "if (ie) outer.style.top=document.body.scrollTop;"
        sJava += "currStep-=rotation;"
        sJava += "	for (i=0; i < n; i++){"
        sJava += "		var d=(ns)?document.layers['nsmsg'+i]:iemsg[i].style;"
        sJava += "		d.top=y[i]+a*Math.sin((currStep+i*1)/3.8)+window.pageYOffset-15;"
        sJava += "		d.left=x[i]+a*Math.cos((currStep+i*1)/3.8)*2;"
        sJava += "	}"
        sJava += "}"
        ' Eases the first centre toward the pointer and each later centre toward the one before
        ' it, then redraws every 10 ms. Example with speed 0.3 and the pointer at y 100: Y[0] goes
        ' 30, 51, 65.7, so later characters trail behind and the ring bends as it follows.
        sJava += "function jsDrag777(){"
        sJava += "	scrll=(ns)?window.pageYOffset:0;"
        sJava += "	y[0]=Math.round(Y[0]+=((ymouse)-Y[0])*speed);"
        sJava += "	x[0]=Math.round(X[0]+=((xmouse)-X[0])*speed);"
        sJava += "	for (var i=1; i < n; i++){"
        sJava += "		y[i]=Math.round(Y[i]+=(y[i-1]-Y[i])*speed);"
        sJava += "		x[i]=Math.round(X[i]+=(x[i-1]-X[i])*speed);"
        sJava += ""
        sJava += "	}"
        sJava += "	jsBegin777();"
        sJava += "	setTimeout('jsDrag777()',10);"
        sJava += "}"

        WriteJava(pgSender, sJava, "CursorFX777")
    End Sub


    ''' <summary>
    ''' Spins the message around an ellipse at the pointer and sizes each character by its height on
    ''' the ring. It acts only where document.all exists, and the animation replaces the initial
    ''' nFontSize.
    ''' </summary>
    Public Shared Sub TextCirclePerspec(ByRef pgSender As Page, _
                            ByVal sMsgText As String, _
                            ByRef cColor As Color, _
                            Optional ByVal nFontSize As Integer = 3, _
                            Optional ByVal sFont As String = "Verdana,Tahoma")
        Dim sJava As String

        sJava += "if (document.all) {"
        sJava += "	var yourMsgText = """ & HttpUtility.JavaScriptStringEncode(sMsgText) & """;"
        sJava += "	var MsgTextFont = """ & HttpUtility.JavaScriptStringEncode(sFont) & """;"
        sJava += "	var MsgTextColor = """ & ColorTranslator.ToHtml(cColor) & """;"
        sJava += "	var MsgTextSize = """ & nFontSize & """;"
        sJava += "	var yourMsgText = yourMsgText.split('');"
        sJava += "	var L = yourMsgText.length; "
        ' Characters are spread evenly: 12 characters sit 360 / 12 = 30 degrees apart. An empty
        ' message writes no elements, so the loops do nothing.
        sJava += "	var TrigSplit = 360 / L;"
        sJava += "	var Sz = new Array();"
        ' The ring reaches 100 px to each side and 30 px up and down. The negative height puts
        ' characters with a positive sine above the pointer.
        sJava += "	var MsgTextWidth = 100;"
        sJava += "	var MsgTextHeight = -30;"
        sJava += "	var ypos = 0;"
        sJava += "	var xpos = 0;"
        sJava += "	var step = 0.03;"
        sJava += "	var currStep = 0;"
        ' One absolute outer div wraps a relative div that holds the character divs. All of them
        ' share the id ie, which the animation indexes as ie[i].
        sJava += "	document.write('<div id=""outer"" style=""position:absolute;top:0px;left:0px""><div style=""position:relative"">');"
        sJava += "	for (i = 0; i < L; i++) {"
        sJava += "		document.write('<div id=""ie"" style=""position:absolute;top:0px;left:0px;'"
        sJava += "		+'width:10px;height:10px;font-family:'+MsgTextFont+';font-size:'+MsgTextSize+';'"
        sJava += "		+'color:'+MsgTextColor+';text-align:center"">'+yourMsgText[i]+'</div>');"
        sJava += "	}"
        sJava += "	document.write('</div></div>');"
        sJava += "	function Mouse() {"
        sJava += "		ypos = event.y;"
        sJava += "		xpos = event.x - 5;"
        sJava += "	}"
        sJava += "	document.onmousemove=Mouse;"
        sJava += "	function jsAnimateMsgText777() {"
        ' Moving outer by the scroll offset keeps the ring under the viewport-relative pointer
        ' after scrolling.
        sJava += "		outer.style.pixelTop = document.body.scrollTop; "
        sJava += "		for (i = 0; i < L; i++) {"
        sJava += "			ie[i].style.top = ypos + MsgTextHeight * Math.sin(currStep + i * TrigSplit * Math.PI / 180);"
        sJava += "			ie[i].style.left = xpos + MsgTextWidth * Math.cos(currStep + i * TrigSplit * Math.PI / 180);"
        ' Sz is how far below the pointer the character sits, floored at 5. At the lowest point it
        ' is 30, giving a font size of about 17.6. Anything less than 5 px below the pointer falls
        ' back to about 2.9.
        sJava += "			Sz[i] = ie[i].style.pixelTop - ypos;"
        sJava += "			if (Sz[i] < 5) {Sz[i] = 5;}"
        sJava += "			ie[i].style.fontSize = Sz[i] / 1.7;"
        sJava += "		}"
        ' At 0.03 radians every 20 ms, one turn takes about 209 frames, a little over 4 seconds.
        sJava += "		currStep -= step;"
        sJava += "		setTimeout('jsAnimateMsgText777()', 20);"
        sJava += "	}"
        sJava += "	jsAnimateMsgText777();"
        sJava += "}"

        WriteJava(pgSender, sJava, "CursorFX777")
    End Sub


    ''' <summary>
    ''' Makes five copies of the message follow the pointer, each lagging more than the one ahead,
    ''' so the text smears along the pointer's path.
    ''' </summary>
    Public Shared Sub TextTail(ByRef pgSender As Page, _
                            ByVal sMsgText As String, _
                            ByRef cColor As Color, _
                            Optional ByVal nFontSize As Integer = 3, _
                            Optional ByVal sFont As String = "Verdana,Tahoma", _
                            Optional ByVal nSpeed As Integer = 2, _
                            Optional ByVal nSecondsOnScreen As Integer = 0)

        ' nSeconds - text shows will be stopped after nSeconds
        ' for never ending follow-text use nSeconds=0
        Dim sJava As String
        ' The text is written into the page as markup, so it is encoded for HTML and then for the
        ' script literal.
        sJava += "var jsMsg777 = '" & HttpUtility.JavaScriptStringEncode(HttpUtility.HtmlEncode(sMsgText)) & "';"
        sJava += "var jsMsgColor777 = '" & ColorTranslator.ToHtml(cColor) & "';"
        sJava += "var jsDis777 = " & nSecondsOnScreen & ";"
        sJava += "var jsSize777 = " & nFontSize & ";"
        sJava += "var jsFont777 = '" & HttpUtility.JavaScriptStringEncode(sFont) & "';"
        ' amount is the number of copies. Ey/Ex belong to copy 4, nearest the pointer, and Ay/Ax
        ' belong to copy 0, the furthest behind.
        sJava += "var amount=5,ypos=0,xpos=0,Ay=0,Ax=0,By=0,Bx=0,Cy=0,Cx=0,Dy=0,Dx=0,Ey=0,Ex=0;"
        ' The layers branch writes one named layer per copy. The document.all branch writes divs
        ' nested in outer and inner, which are reached as outer.all.inner.all[0] to [4].
        sJava += "if (document.layers){"
        sJava += "	for (i = 0; i < amount; i++) {"
        sJava += "		document.write('<layer name=ns'+i+' top=0 left=0><font face='+jsFont777+' size='+jsSize777+' color='+jsMsgColor777+'>'+jsMsg777+'</font></layer>');"
        sJava += "	}"
        sJava += "		window.captureEvents(Event.MOUSEMOVE);"
        ' Pointer handlers store page coordinates and redraw at once, so copies also move between
        ' timer ticks.
        sJava += "	function nsmouse(evnt){"
        sJava += "		xpos = evnt.pageX;"
        sJava += "		ypos = evnt.pageY;"
        sJava += "		jsFollowIt777();"
        sJava += "	}"
        sJava += "} else if (document.all){"
        sJava += "	document.write(""<div id='outer' style='position:absolute;top:0px;left:0px'>"");"
        sJava += "	document.write(""<div id='inner' style='position:relative'>"");"
        sJava += "	for (i = 0; i < amount; i++) {"
        sJava += "		document.write('<div id=""text""'+i+' style=""position:absolute;top:0px;left:0px;font-family:'+jsFont777+' New;font-size:'+jsFont777+';color:'+jsMsgColor777+'"">'+jsMsg777+'</div>')"
        sJava += "	}"
        sJava += "	document.write(""</div>"");"
        sJava += "	document.write(""</div>"");"
        sJava += "	function iemouse(){"
        sJava += "		ypos = document.body.scrollTop + event.y;"
        sJava += "		xpos = document.body.scrollLeft + event.x;"
        sJava += "		jsFollowIt777();"
        sJava += "	}"
        sJava += "}"
        sJava += "jsMoveIt777();"
        ' Only writes the values that jsMoveIt777 computes to the five elements.
        sJava += "function jsFollowIt777(){"
        sJava += "	if (document.layers){"
        sJava += "		document.layers[""ns0""].top=ay;document.layers[""ns0""].left=ax;"
        sJava += "		document.layers[""ns1""].top=by;document.layers[""ns1""].left=bx;"
        sJava += "		document.layers[""ns2""].top=cy;document.layers[""ns2""].left=cx;"
        sJava += "		document.layers[""ns3""].top=Dy;document.layers[""ns3""].left=Dx;"
        sJava += "		document.layers[""ns4""].top=Ey;document.layers[""ns4""].left=Ex;"
        sJava += "	} else if (document.all){"
        sJava += "		outer.all.inner.all[0].style.pixelTop=ay;outer.all.inner.all[0].style.pixelLeft=ax;"
        sJava += "		outer.all.inner.all[1].style.pixelTop=by;outer.all.inner.all[1].style.pixelLeft=bx;"
        sJava += "		outer.all.inner.all[2].style.pixelTop=cy;outer.all.inner.all[2].style.pixelLeft=cx;"
        sJava += "		outer.all.inner.all[3].style.pixelTop=Dy;outer.all.inner.all[3].style.pixelLeft=Dx;"
        sJava += "		outer.all.inner.all[4].style.pixelTop=Ey;outer.all.inner.all[4].style.pixelLeft=Ex;"
        sJava += "	}"
        sJava += "}"
        sJava += "function jsMoveIt777(){"
        ' This runs every 10 ms, so a hide timer is queued on each tick. The first one to fire
        ' hides the text and cancels the pending tick, which ends the loop.
        sJava += "	if (jsDis777!=0) {"
        sJava += "		setTimeout(""jsHideIt777()"",jsDis777*1000);"
        sJava += "	}"
        sJava += "	if (document.layers) {"
        sJava += "		window.onMouseMove = nsmouse;"
        sJava += "	} else if (document.all) {"
        sJava += "		window.document.onmousemove = iemouse;"
        sJava += "	}"
        ' Each copy closes part of its gap to the one ahead: E closes 2/2 of its gap to the
        ' pointer plus 20 px, then D closes 2/4, C 2/6, B 2/8 and A 2/10. Example: the pointer
        ' jumps to x 100 from 0, and ex, dx, cx, bx, ax become 120, 60, 20, 5, 1.
        sJava += "	ey = Math.round(Ey+=((ypos+20)-Ey)*2/2);ex = Math.round(Ex+=((xpos+20)-Ex)*2/2);"
        sJava += "	dy = Math.round(Dy+=(ey - Dy)*2/4);dx = Math.round(Dx+=(ex - Dx)*2/4);"
        sJava += "	cy = Math.round(Cy+=(dy - Cy)*2/6);cx = Math.round(Cx+=(dx - Cx)*2/6);"
        sJava += "	by = Math.round(By+=(cy - By)*2/8);bx = Math.round(Bx+=(cx - Bx)*2/8);"
        sJava += "	ay = Math.round(Ay+= (by - Ay)*2/10);ax = Math.round(Ax+= (bx - Ax)*2/10);"
        sJava += "	jsFollowIt777();"
        ' jsJump777 keeps the next tick's id so that jsHideIt777 can cancel it.
        sJava += "	jsJump777=setTimeout('jsMoveIt777()',10);"
        sJava += "}"
        sJava += "function jsHideIt777(){"
        sJava += "	if (document.all){"
        sJava += "		for (i2=0;i2<amount;i2++){"
        sJava += "			outer.all.inner.all[i2].style.visibility=""hidden"";"
        sJava += "			clearTimeout(jsJump777);"
        sJava += "		}"
        sJava += "	} else if (document.layers){"
        sJava += "		for (i2=0;i2<amount;i2++){"
        sJava += "			temp=""ns""+i2;"
        sJava += "			document.layers[temp].visibility=""hide"";"
        sJava += "			clearTimeout(jsJump777);"
        sJava += "		}"
        sJava += "	}"
        sJava += "}"

        WriteJava(pgSender, sJava, "CursorFX777")
    End Sub


    ''' <summary>
    ''' Circles three comets, one per colour, around a point 6 px right of and 16 px below the
    ''' pointer. Each comet is a head followed by five smaller squares.
    ''' </summary>
    Public Shared Sub ThreeComets(ByRef pgSender As Page, _
                            ByRef cColor1 As Color, _
                            ByRef cColor2 As Color, _
                            ByRef cColor3 As Color)
        Dim sJava As String

        sJava += "if  ((document.getElementById) && window.addEventListener || window.attachEvent){"
        sJava += "	(function(){"
        sJava += "		var xCol = '" & ColorTranslator.ToHtml(cColor1) & "';"
        sJava += "		var yCol = '" & ColorTranslator.ToHtml(cColor2) & "';"
        sJava += "		var zCol = '" & ColorTranslator.ToHtml(cColor3) & "';"
        ' n is the number of elements per comet, t the frame interval in ms, and s the phase step
        ' per frame. evn, below, is the 120-degree offset between comets.
        sJava += "		var n = 6;"
        sJava += "		var t = 40;"
        sJava += "		var s = 0.2;"
        sJava += "		var r,h,w;"
        sJava += "		var d = document;"
        sJava += "		var my = 10;"
        sJava += "		var mx = 10;"
        sJava += "		var stp = 0;"
        sJava += "		var evn = 360/3;"
        sJava += "		var vx = new Array();"
        sJava += "		var vy = new Array();"
        sJava += "		var vz = new Array();"
        sJava += "		var dy = new Array();"
        sJava += "		var dx = new Array();"
        sJava += "		var pix = ""px"";"
        sJava += "		var strictmod = ((document.compatMode) && "
        sJava += "		document.compatMode.indexOf(""CSS"") != -1);"
        sJava += "		var domWw = (typeof window.innerWidth == ""number"");"
        sJava += "		var domSy = (typeof window.pageYOffset == ""number"");"
        sJava += "		var idx = d.getElementsByTagName('div').length;"
        sJava += "		for (i = 0; i < n; i++){"
        ' Element i is (i + 1) / 2 px square, from 0.5 px up to 3 px. The largest and last element
        ' is the head, because new positions go to index n - 1.
        sJava += "		var dims = (i+1)/2;"
        sJava += "		d.write('<div id=""x'+(idx+i)+'"" style=""position:absolute;'"
        sJava += "		+'top:0px;left:0px;width:'+dims+'px;height:'+dims+'px;'"
        sJava += "		+'background-color:'+xCol+';font-size:'+dims+'px""><\/div>'"
        sJava += "		+'<div id=""y'+(idx+i)+'"" style=""position:absolute;top:0px;'"
        sJava += "		+'left:0px;width:'+dims+'px;height:'+dims+'px;'"
        sJava += "		+'background-color:'+yCol+';font-size:'+dims+'px""><\/div>'"
        sJava += "		+'<div id=""z'+(idx+i)+'"" style=""position:absolute;top:0px;'"
        sJava += "		+'left:0px;width:'+dims+'px;height:'+dims+'px;'"
        sJava += "		+'background-color:'+zCol+';font-size:'+dims+'px""><\/div>');"
        sJava += "		}"
        sJava += "		if (domWw) {"
        sJava += "			r = window;"
        sJava += "		} else { "
        sJava += "			if (d.documentElement && "
        sJava += "			typeof d.documentElement.clientWidth == ""number"" && "
        sJava += "			d.documentElement.clientWidth != 0) {"
        sJava += "				r = d.documentElement;"
        sJava += "		} else { "
        sJava += "			if (d.body && "
        sJava += "			typeof d.body.clientWidth == ""number"") {"
        sJava += "				r = d.body;"
        sJava += "		}"
        sJava += "		}"
        sJava += "		}"
        ' Stores the viewport size in h and w. Where scrollMaxY exists, the size is the offset
        ' size minus the maximum scroll; otherwise innerHeight/innerWidth or r's client size is
        ' used.
        sJava += "		function jsWSize777(){"
        sJava += "			var oh,sy,ow,sx,rh,rw;"
        sJava += "			if (domWw){"
        sJava += "				if (d.documentElement && d.defaultView && "
        sJava += "				typeof d.defaultView.scrollMaxY == ""number""){"
        sJava += "					oh = d.documentElement.offsetHeight;"
        sJava += "					sy = d.defaultView.scrollMaxY;"
        sJava += "					ow = d.documentElement.offsetWidth;"
        sJava += "					sx = d.defaultView.scrollMaxX;"
        sJava += "					rh = oh-sy;"
        sJava += "					rw = ow-sx;"
        sJava += "				} else {"
        sJava += "					rh = r.innerHeight;"
        sJava += "					rw = r.innerWidth;"
        sJava += "				}"
        sJava += "					h = rh; "
        sJava += "					w = rw;"
        sJava += "			} else {"
        sJava += "				h = r.clientHeight; "
        sJava += "				w = r.clientWidth;"
        sJava += "			}"
        sJava += "		}"
        sJava += "		function jsScrl777(yx){"
        sJava += "			var y,x;"
        sJava += "			if (domSy){"
        sJava += "				y = r.pageYOffset;"
        sJava += "				x = r.pageXOffset;"
        sJava += "			} else {"
        sJava += "				y = r.scrollTop;"
        sJava += "				x = r.scrollLeft;"
        sJava += "			}"
        sJava += "			return (yx == 0)?y:x;"
        sJava += "		}"
        sJava += "		function mouse(e){"
        sJava += "			var msy = (domSy)?window.pageYOffset:0;"
        sJava += "			if (!e) {e = window.event;}    "
        sJava += "			if (typeof e.pageY == 'number'){"
        sJava += "				my = e.pageY - msy + 16;"
        sJava += "				mx = e.pageX + 6;"
        sJava += "			} else {"
        sJava += "				my = e.clientY - msy + 16;"
        sJava += "				mx = e.clientX + 6;"
        sJava += "			}"
        ' Keeps the orbit centre at least 65 px above the bottom and 50 px left of the right edge.
        ' Before load, h and w are undefined, so these comparisons are false and nothing is
        ' clamped.
        sJava += "			if (my > h-65) {my = h-65;}"
        sJava += "			if (mx > w-50) {mx = w-50;}"
        sJava += "		}"
        sJava += "		function jsAppoint777(){"
        sJava += "			for (j = 0; j < 3; j++){"
        ' Each head's offset is 50 px times a product of sines and cosines of the shared phase and
        ' its own offset, so the radius swells and shrinks. Only the vertical value gets the
        ' scroll added, and both are stored with a px suffix.
        sJava += "				dy[j] = my + 50 * Math.cos(stp+j*evn*Math.PI/180) * Math.sin((stp+j*25)/2) + jsScrl777(0) + pix;"
        sJava += "				dx[j] = mx + 50 * Math.sin(stp+j*evn*Math.PI/180) * Math.sin((stp+j*25)/2) * Math.sin(stp/4) + pix;"
        sJava += "			}"
        sJava += "			stp+=s;"
        sJava += "			"
        ' Walking upward, element i copies element i + 1 before that one is overwritten. Every
        ' position therefore moves exactly one slot per frame and the oldest is dropped.
        sJava += "			for (i = 0; i < n; i++){"
        sJava += "				if (i < n-1){"
        sJava += "					vx[i].top = vx[i+1].top; vx[i].left = vx[i+1].left; "
        sJava += "					vy[i].top = vy[i+1].top; vy[i].left = vy[i+1].left;"
        sJava += "					vz[i].top = vz[i+1].top; vz[i].left = vz[i+1].left;"
        sJava += "				} else {"
        sJava += "					vx[i].top = dy[0]; vx[i].left = dx[0];"
        sJava += "					vy[i].top = dy[1]; vy[i].left = dx[1];"
        sJava += "					vz[i].top = dy[2]; vz[i].left = dx[2];"
        sJava += "				}"
        sJava += "			}"
        sJava += "			setTimeout(jsAppoint777,t);"
        sJava += "		}"
        ' At load, caches the style objects of all 18 divs, reads the viewport size, and starts a
        ' loop that never stops.
        sJava += "		function jsBegin777(){"
        sJava += "			for (i = 0; i < n; i++){"
        sJava += "				vx[i] = document.getElementById(""x""+(idx+i)).style;"
        sJava += "				vy[i] = document.getElementById(""y""+(idx+i)).style;"
        sJava += "				vz[i] = document.getElementById(""z""+(idx+i)).style;"
        sJava += "			}"
        sJava += "			jsWSize777();"
        sJava += "			jsAppoint777();"
        sJava += "		}"
        sJava += "		if (window.addEventListener){"
        sJava += "			window.addEventListener(""resize"",jsWSize777,false);"
        sJava += "			window.addEventListener(""load"",jsBegin777,false);"
        sJava += "			document.addEventListener(""mousemove"",mouse,false);"
        sJava += "		} else if (window.attachEvent){"
        sJava += "			window.attachEvent(""onload"",jsBegin777);"
        sJava += "			document.attachEvent(""onmousemove"",mouse);"
        sJava += "			window.attachEvent(""onresize"",jsWSize777);"
        sJava += "		} "
        sJava += "	})();"
        sJava += "}"

        WriteJava(pgSender, sJava, "CursorFX777")
    End Sub


    ''' <summary>
    ''' Swirls small squares of cColor around the pointer in a cloud that twists, shrinks through
    ''' the centre and expands again. It writes 7 layers and 21 divs and animates whichever set
    ''' matches the browser.
    ''' </summary>
    Public Shared Sub WildFire(ByRef pgSender As Page, _
                            ByRef cColor As Color)
        Dim sJava As String
        sJava += "document.write('<LAYER NAME=""a0"" LEFT=10 TOP=10 VISIBILITY=SHOW BGCOLOR=""" & ColorTranslator.ToHtml(cColor) & """ CLIP=""0,0,3,3""></LAYER>');"
        sJava += "document.write('<LAYER NAME=""a1"" LEFT=10 TOP=10 VISIBILITY=SHOW BGCOLOR=""" & ColorTranslator.ToHtml(cColor) & """ CLIP=""0,0,3,3""></LAYER>');"
        sJava += "document.write('<LAYER NAME=""a2"" LEFT=10 TOP=10 VISIBILITY=SHOW BGCOLOR=""" & ColorTranslator.ToHtml(cColor) & """ CLIP=""0,0,3,3""></LAYER>');"
        sJava += "document.write('<LAYER NAME=""a3"" LEFT=10 TOP=10 VISIBILITY=SHOW BGCOLOR=""" & ColorTranslator.ToHtml(cColor) & """ CLIP=""0,0,3,3""></LAYER>');"
        sJava += "document.write('<LAYER NAME=""a4"" LEFT=10 TOP=10 VISIBILITY=SHOW BGCOLOR=""" & ColorTranslator.ToHtml(cColor) & """ CLIP=""0,0,3,3""></LAYER>');"
        sJava += "document.write('<LAYER NAME=""a5"" LEFT=10 TOP=10 VISIBILITY=SHOW BGCOLOR=""" & ColorTranslator.ToHtml(cColor) & """ CLIP=""0,0,3,3""></LAYER>');"
        sJava += "document.write('<LAYER NAME=""a6"" LEFT=10 TOP=10 VISIBILITY=SHOW BGCOLOR=""" & ColorTranslator.ToHtml(cColor) & """ CLIP=""0,0,3,3""></LAYER>');"
        sJava += "if (document.all){"
        sJava += "	document.write('<div id=""starsDiv"" style=""position:absolute;top:0px;left:0px"">');"
        ' The loop below counts starsDiv.all, which holds exactly these 21 divs.
        sJava += "	for (xy=0;xy<21;xy++){"
        sJava += "		document.write('<div style=""position:relative;width:3px;height:3px;background:" & ColorTranslator.ToHtml(cColor) & ";font-size:2px;visibility:visible""></div>');"
        sJava += "	}"
        sJava += "	document.write('</div>');"
        sJava += "}"
        sJava += "if (document.layers) {window.captureEvents(Event.MOUSEMOVE);}"
        sJava += "var yBase = 200;"
        sJava += "var xBase = 200;"
        sJava += "var yAmpl = 10;"
        sJava += "var yMax = 40;"
        sJava += "var step = .2;"
        sJava += "var ystep = .5;"
        sJava += "var currStep = 0;"
        sJava += "var tAmpl=1;"
        sJava += "var Xpos = 1;"
        sJava += "var Ypos = 1;"
        sJava += "var i = 0;"
        sJava += "var j = 0;"
        ' The handlers only record the pointer, so the cloud stays around (1, 1) until the pointer
        ' first moves.
        sJava += "if (document.all) {"
        sJava += "	function MoveHandler(){"
        sJava += "		Xpos = document.body.scrollLeft+event.x;"
        sJava += "		Ypos = document.body.scrollTop+event.y;"
        sJava += "	}"
        sJava += "	document.onmousemove = MoveHandler; "
        sJava += "} else if (document.layers) {"
        sJava += "	function xMoveHandler(evnt){"
        sJava += "		Xpos = evnt.pageX;"
        sJava += "		Ypos = evnt.pageY;"
        sJava += "	}"
        sJava += "	window.onMouseMove = xMoveHandler;"
        sJava += "}"
        sJava += "function jsAnimate777() {"
        sJava += "	if (document.all) {"
        ' The spread is a fraction of the window. A body 840 px high gives yBase 60, so the scale
        ' factor sin(10 + currStep/10) + 0.2, which lies between -0.8 and 1.2, keeps particles
        ' within 72 px of the pointer vertically.
        sJava += "		yBase = window.document.body.offsetHeight/14;"
        sJava += "		xBase = window.document.body.offsetWidth/14;"
        sJava += "	} else if (document.layers) {"
        sJava += "		yBase = window.innerHeight/21 ;"
        sJava += "		xBase = window.innerWidth/21;"
        sJava += "	}"
        sJava += "	if (document.all) {"
        sJava += "		var totaldivs=document.all.starsDiv.all.length;"
        sJava += "		for ( i = 0 ; i < totaldivs ; i++ ) {"
        sJava += "			var tempdiv=document.all.starsDiv.all[i].style;"
        sJava += "			tempdiv.top = Ypos + Math.cos((20*Math.sin(currStep/20))+i*70)*yBase*(Math.sin(10+currStep/10)+0.2)*Math.cos((currStep + i*25)/10);"
        sJava += "			tempdiv.left = Xpos + Math.sin((20*Math.sin(currStep/20))+i*70)*xBase*(Math.sin(10+currStep/10)+0.2)*Math.cos((currStep + i*25)/10);"
        sJava += "		}"
        sJava += "	} else if (document.layers) {"
        sJava += "		for ( j = 0 ; j < 7 ; j++ ) {"
        sJava += "			var templayer=""a""+j;"
        sJava += "			document.layers[templayer].top = Ypos + Math.cos((20*Math.sin(currStep/20))+j*70)*yBase*(Math.sin(10+currStep/10)+0.2)*Math.cos((currStep + j*25)/10);"
        sJava += "			document.layers[templayer].left =Xpos + Math.sin((20*Math.sin(currStep/20))+j*70)*xBase*(Math.sin(10+currStep/10)+0.2)*Math.cos((currStep + j*25)/10);"
        sJava += "		}"
        sJava += "	}"
        ' currStep grows by 0.2 every 15 ms, and the loop never stops.
        sJava += "	currStep += step;"
        sJava += "	setTimeout(""jsAnimate777()"", 15);"
        sJava += "}"
        sJava += "jsAnimate777();"

        WriteJava(pgSender, sJava, "CursorFX777")
    End Sub

    ' Private Helper Functions
    Private Shared Sub WriteJava(ByRef pgSender As Page, ByVal sJava As String, Optional ByVal sBlockName As String = "CommonJava")
        ' Registers the script as a startup script, which ASP.NET writes near the end of the form,
        ' so earlier elements already exist. Len returns 0 for both an empty string and Nothing,
        ' so neither is registered. A repeated key on the same page is ignored, so the first
        ' script under each key wins.
        If Len(sJava) > 0 Then
            Dim sbJav As New StringBuilder
            sbJav.Append("<script language='javascript'>")
            sbJav.Append(sJava)
            sbJav.Append("</script>")
            pgSender.RegisterStartupScript(sBlockName, sbJav.ToString())
        End If
    End Sub

    ''' <summary>
    ''' Wraps the script the same way but registers it as a client script block near the start of
    ''' the form. Client blocks and startup scripts keep separate keys, so CursorFX777 here does not
    ''' collide with the startup effects.
    ''' </summary>
    Private Shared Sub WriteJavaFunction(ByRef pgSender As Page, ByVal sJava As String, Optional ByVal sBlockName As String = "CommonJava")
        If Len(sJava) > 0 Then
            Dim sbJav As New StringBuilder
            sbJav.Append("<script language='javascript'>")
            sbJav.Append(sJava)
            sbJav.Append("</script>")
            pgSender.RegisterClientScriptBlock(sBlockName, sbJav.ToString())
        End If
    End Sub
End Class
