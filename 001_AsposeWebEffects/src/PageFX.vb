' Builds client-side JavaScript visual effects for an ASP.NET page and hands each script to the
' page for output. Each public shared method builds a script string. It embeds its numeric
' arguments directly and turns the System.Drawing.Color into an HTML color string with
' ColorTranslator.ToHtml. It then passes the text with a fixed per-effect key to WriteJava, which
' wraps it in a script element and registers it as a startup script. The animation scripts create
' their elements with document.write, so they rely on running while the page is still being
' parsed.
Imports System
Imports System.Web.UI
Imports System.Drawing
Imports System.Text

''' <summary>
''' Has only shared members and keeps no state between calls, so every call builds its script from
''' scratch.
''' </summary>
Public Class PageFX

    ' Client script that blinks the given number of times (3 by default)
    ' with the custom background color you specify, and then changes the
    ' background color to the original, default color.
    Public Shared Sub BlinkBackgroundColor(ByRef pgSender As System.Web.UI.Page, _
                                          ByRef cColor As System.Drawing.Color, _
                                          Optional ByVal nTimesToBlink As Integer = 3)

        ' sJava starts as Nothing; VB's & treats Nothing as an empty string, so the first
        ' concatenation yields just the literal.
        Dim sJava As String

        ' nInt and sClr are declared without var, which makes them globals; string-form setTimeout
        ' code runs in global scope and must be able to see sClr.
        sJava = sJava & "nInt = 0;"
        ' The original color is captured before any timer fires, so every restore step returns to
        ' it rather than to the blink color.
        sJava = sJava & "sClr = document.bgColor;"
        ' nTimesToBlink is inserted as the loop bound, so zero or a negative count registers a
        ' script that schedules nothing.
        sJava = sJava & "for(nTimes = 0; nTimes < " & nTimesToBlink & "; nTimes++){"
        sJava = sJava & "	nInt += 200;"
        ' setTimeout returns at once, so all timers are scheduled together and only the growing
        ' nInt spaces them out; with the default 3 the color is set at 200, 600 and 1000 ms and
        ' restored at 400, 800 and 1200 ms.
        sJava = sJava & "	setTimeout(""document.bgColor='" & _
            System.Drawing.ColorTranslator.ToHtml(cColor) & "';"", nInt);"
        sJava = sJava & "	nInt += 200;"
        sJava = sJava & "	setTimeout(""document.bgColor=sClr;"", nInt);"
        sJava = sJava & "}"

        ' The key differs from the other effects, so a blink can be registered alongside them on
        ' one page.
        PageFX.WriteJava(pgSender, sJava, "PageBlinkColor777")

    End Sub

    ' Changes the background color of the page with the custom color
    ' you specify.
    Public Shared Sub SetBackgroundColor(ByRef pgSender As System.Web.UI.Page, _
                                         ByRef cColor As System.Drawing.Color)
        Dim sJava As String

        ' Runs once when the startup script executes; nothing restores the previous color
        ' afterwards.
        sJava = sJava & "document.bgColor = '" & _
            System.Drawing.ColorTranslator.ToHtml(cColor) & "';"

        PageFX.WriteJava(pgSender, sJava, "PageColor777")
    End Sub

    ' Snow effect with custom color, the number of flakes, the speed,
    ' and an option to convert from snow to rain.
    Public Shared Sub Snow(ByRef pgSender As System.Web.UI.Page, _
                           ByRef cColor As System.Drawing.Color, _
                           Optional ByVal nSnow As Integer = 28, _
                           Optional ByVal nSnowSpeed As Integer = 28, _
                           Optional ByVal bRainLike As Boolean = False)


        Dim sJava As String

        ' JavaScript groups this guard as (getElementById && addEventListener) || attachEvent, and
        ' the whole effect runs only when that is true.
        sJava = sJava & "if  ((document.getElementById) && "
        sJava = sJava & "window.addEventListener || window.attachEvent){"
        ' The immediately invoked function keeps the animation's var state local, so two effects
        ' on one page don't share these arrays.
        sJava = sJava & "(function(){"
        ' num is the flake count; timer is the delay in milliseconds between frames, so a larger
        ' nSnowSpeed gives a slower animation.
        sJava = sJava & "var num = " & nSnow & ";"
        sJava = sJava & "var timer = " & nSnowSpeed & ";"
        sJava = sJava & "var y = [];"
        sJava = sJava & "var x = [];"
        sJava = sJava & "var fall = [];"
        sJava = sJava & "var theFlakes = [];"
        sJava = sJava & "var sfs = [];"
        sJava = sJava & "var step = [];"
        sJava = sJava & "var currStep = [];"
        sJava = sJava & "var h,w,r;"
        sJava = sJava & "var d = document;"
        sJava = sJava & "var pix = ""px"";"
        sJava = sJava & "var domWw = (typeof window.innerWidth == ""number"");"
        sJava = sJava & "var domSy = (typeof window.pageYOffset == ""number"");"
        ' Flake ids are "flake" plus idx + i, numbered from the count of divs already in the
        ' document when the script runs.
        sJava = sJava & "var idx = d.getElementsByTagName('div').length;"
        ' When MozOpacity is exposed as a string, the count is forced to 12 whatever nSnow was.
        sJava = sJava & "if (d.documentElement.style && "
        sJava = sJava & "typeof d.documentElement.style.MozOpacity == ""string"")"
        sJava = sJava & "num = 12;"
        sJava = sJava & "for (i = 0; i < num; i++){"
        ' Math.round(1 + random) gives a flake size of 1 or 2 pixels.
        sJava = sJava & "sfs[i] = Math.round(1 + Math.random() * 1);"
        ' document.write inserts each absolutely positioned div where the script runs; its final
        ' place comes only from top and left.
        sJava = sJava & "document.write('<div id=""flake'+(idx+i)+'"" style=""position:absolute;top:0px;left:0px;width:'"
        sJava = sJava & "+sfs[i]+'px;height:'+sfs[i]+'px;background-color:" & _
            System.Drawing.ColorTranslator.ToHtml(cColor) & _
            ";font-size:'+sfs[i]+'px""><\/div>');"
        sJava = sJava & "currStep[i] = 0;"
        ' fall is the vertical pixels per frame: 2 to 4 for 1-pixel flakes and 3 to 5 for 2-pixel
        ' flakes; step is how fast the sideways sway advances.
        sJava = sJava & "fall[i] = (sfs[i] == 1)?"
        sJava = sJava & "Math.round(2 + Math.random() * 2): Math.round(3 + Math.random() * 2);"
        sJava = sJava & "step[i] = (sfs[i] == 1)?"
        sJava = sJava & "0.05 + Math.random() * 0.1 : 0.05 + Math.random() * 0.05 ;"
        sJava = sJava & "}"
        ' r is the object used for measuring and scrolling: the window if innerWidth is numeric,
        ' else documentElement if it reports a nonzero clientWidth, else body. If none match, r
        ' stays undefined.
        sJava = sJava & "if (domWw) r = window;"
        sJava = sJava & "else{ "
        sJava = sJava & "  if (d.documentElement && "
        sJava = sJava & "  typeof d.documentElement.clientWidth == ""number"" && "
        sJava = sJava & "  d.documentElement.clientWidth != 0)"
        sJava = sJava & "  r = d.documentElement;"
        sJava = sJava & " else{ "
        sJava = sJava & "  if (d.body && "
        sJava = sJava & "  typeof d.body.clientWidth == ""number"")"
        sJava = sJava & "  r = d.body;"
        sJava = sJava & " }"
        sJava = sJava & "}"
        ' Resizing reruns jsWSize777, so wrap-around uses the new width and height.
        sJava = sJava & "if (window.addEventListener){"
        sJava = sJava & "	window.addEventListener(""resize"",jsWSize777,false);"
        sJava = sJava & "} else if (window.attachEvent) {"
        sJava = sJava & "	window.attachEvent(""onresize"",jsWSize777);"
        sJava = sJava & "} "
        ' The call comes before the function text; function declarations are hoisted inside the
        ' enclosing function, so jsBegin777 already exists.
        sJava = sJava & "jsBegin777();"
        sJava = sJava & "function jsWSize777(){"
        sJava = sJava & "var oh,sy,ow,sx,rh,rw;"
        ' Where scrollMaxY exists, the visible size is the offset size minus the maximum scroll;
        ' otherwise innerHeight and innerWidth are used.
        sJava = sJava & "if (domWw){"
        sJava = sJava & "  if (d.documentElement && d.defaultView && "
        sJava = sJava & "  typeof d.defaultView.scrollMaxY == ""number""){"
        sJava = sJava & "  oh = d.documentElement.offsetHeight;"
        sJava = sJava & "  sy = d.defaultView.scrollMaxY;"
        sJava = sJava & "  ow = d.documentElement.offsetWidth;"
        sJava = sJava & "  sx = d.defaultView.scrollMaxX;"
        sJava = sJava & "  rh = oh-sy;"
        sJava = sJava & "  rw = ow-sx;"
        sJava = sJava & " }"
        sJava = sJava & " else{"
        sJava = sJava & "  rh = r.innerHeight;"
        sJava = sJava & "  rw = r.innerWidth;"
        sJava = sJava & " }"
        ' Two pixels are taken off so a 2-pixel flake at the limit still fits.
        sJava = sJava & "h = rh - 2;  "
        sJava = sJava & "w = rw - 2; "
        sJava = sJava & "}"
        sJava = sJava & "else{"
        sJava = sJava & "h = r.clientHeight - 2; "
        sJava = sJava & "w = r.clientWidth - 2; "
        sJava = sJava & "}"
        sJava = sJava & "}"
        ' An argument of 0 returns the vertical scroll offset; any other value returns the
        ' horizontal one.
        sJava = sJava & "function jsScrl777(yx){"
        sJava = sJava & "	var y,x;"
        sJava = sJava & "	if (domSy){"
        sJava = sJava & "		y = r.pageYOffset;"
        sJava = sJava & "		x = r.pageXOffset;"
        sJava = sJava & "	} else {"
        sJava = sJava & "		y = r.scrollTop;"
        sJava = sJava & "		x = r.scrollLeft;"
        sJava = sJava & "	}"
        sJava = sJava & "	return (yx == 0)?y:x;"
        sJava = sJava & "}"
        sJava = sJava & "function jsSnow777(){"
        sJava = sJava & "	var dy,dx;"
        sJava = sJava & "	for (i = 0; i < num; i++){"
        sJava = sJava & "		dy = fall[i];"
        ' For rain, dx equals fall, so flakes move at 45 degrees; for snow, fall * cos(currStep)
        ' sways between -fall and +fall. For example, with fall 3 and step 0.1, after 10 frames
        ' currStep is 1.0 and dx is about 1.62.
        sJava = sJava & ("		dx = fall[i] * " & IIf( _
            bRainLike, "1;", "Math.cos(currStep[i]);"))
        sJava = sJava & "		y[i]+=dy;"
        sJava = sJava & "		x[i]+=dx; "
        ' A flake past the right or bottom edge restarts 10 pixels above the top at a random x,
        ' with a new fall and step.
        sJava = sJava & "		if (x[i] >= w || y[i] >= h){"
        sJava = sJava & "			y[i] = -10;"
        sJava = sJava & "			x[i] = Math.round(Math.random() * w);"
        sJava = sJava & "			fall[i] = (sfs[i] == 1)?"
        sJava = sJava & "			Math.round(2 + Math.random() * 2): Math.round(3 + Math.random() * 2);"
        sJava = sJava & "			step[i] = (sfs[i] == 1)?"
        sJava = sJava & "			0.05 + Math.random() * 0.1 : 0.05 + Math.random() * 0.05 ;"
        sJava = sJava & "		}"
        ' Adding the scroll offset keeps flakes inside the visible area while the page scrolls.
        sJava = sJava & "		theFlakes[i].top = y[i] + jsScrl777(0) + pix;"
        sJava = sJava & "		theFlakes[i].left = x[i] + jsScrl777(1) + pix;"
        sJava = sJava & "		currStep[i]+=step[i];"
        sJava = sJava & "	}"
        ' The loop reschedules itself each frame and has no stop condition.
        sJava = sJava & "	setTimeout(jsSnow777,timer);"
        sJava = sJava & "}"
        sJava = sJava & "function jsBegin777(){"
        sJava = sJava & "	jsWSize777();"
        sJava = sJava & "	for (i = 0; i < num; i++){"
        ' Style objects are cached once, so each frame only assigns top and left; y and x start at
        ' random points inside the measured area.
        sJava = sJava & "		theFlakes[i] = document.getElementById(""flake""+(idx+i)).style;"
        sJava = sJava & "		y[i] = Math.round(Math.random()*h);"
        sJava = sJava & "		x[i] = Math.round(Math.random()*w);"
        sJava = sJava & "	}"
        sJava = sJava & "	jsSnow777();"
        sJava = sJava & "}"
        sJava = sJava & "})();"
        sJava = sJava & "}"

        PageFX.WriteJava(pgSender, sJava, "PageFX777")

    End Sub

    ' Your stars will travel at an angle toward the
    ' bottom-right corner of your window. (SlideRight)
    Public Shared Sub StarField(ByRef pgSender As System.Web.UI.Page, _
                                ByRef cColor As System.Drawing.Color, _
                                Optional ByVal nStars As Integer = 21, _
                                Optional ByVal nStarSpeed As Integer = 1)


        Dim sJava As String

        ' These are globals, shared by jsGo777 and the setup loop below.
        sJava = sJava & "numb_s=" & nStars & ";"
        sJava = sJava & "speed_s=" & nStarSpeed & ";"
        ' Three flags choose how elements are moved: layers, document.all, or getElementById
        ' without document.all; jsMove777 and jsSlide777 act on each flag that is set.
        sJava = sJava & "ns=document.layers?1:0;"
        sJava = sJava & "ie=document.all?1:0;"
        sJava = sJava & "ns6=document.getElementById&&!document.all?1:0;"
        sJava = sJava & "function jsMove777(name, sLeft, sTop) {"
        sJava = sJava & " if (ns) {document.layers[name].top=sTop;document.layers[name].left=sLeft;}"
        sJava = sJava & " if (ie) {document.all[name].style.top=sTop;document.all[name].style.left=sLeft;}"
        sJava = sJava & " if (ns6) {document.getElementById(name).style.top=sTop+'px';document.getElementById(name).style.left=sLeft+'px';}"
        sJava = sJava & "}"
        sJava = sJava & "function jsSlide777(name, sWdh, sHgt) {"
        sJava = sJava & " if (ns){document.layers[name].clip.width=sWdh; document.layers[name].clip.height=sHgt;}"
        sJava = sJava & " if (ie){document.all[name].style.width=sWdh; document.all[name].style.height=sHgt;}"
        sJava = sJava & " if (ns6){document.getElementById(name).style.width=sWdh+'px'; document.getElementById(name).style.height=sHgt+'px';}"
        sJava = sJava & "}"
        sJava = sJava & "function jsPos777(){"
        ' jsPos777 refreshes the viewport size and scroll offsets into globals; jsGo777 calls it
        ' on every tick, so the centre follows resizes.
        sJava = sJava & " hei_scr=(ie)?window.document.body.clientHeight:window.innerHeight;"
        sJava = sJava & " wid_scr=(ie)?window.document.body.clientWidth:window.innerWidth;"
        sJava = sJava & " y_scrl=(ie)?document.body.scrollTop:window.pageYOffset;"
        sJava = sJava & " x_scrl=(ie)?document.body.scrollLeft:window.pageXOffset;"
        sJava = sJava & "}"
        sJava = sJava & "posX=new Array();"
        sJava = sJava & "posY=new Array();"
        sJava = sJava & "posR=new Array();"
        sJava = sJava & "radi=new Array();"
        sJava = sJava & "tx="""";"
        sJava = sJava & "jsPos777();"
        sJava = sJava & "for (i=0; i<numb_s;i++) "
        sJava = sJava & " {                                                                "
        ' Every star starts at the viewport centre with a random direction between 0 and about 2π
        ' radians and a stored size of 0.
        sJava = sJava & " posY[i]=hei_scr/2;"
        sJava = sJava & " posX[i]=wid_scr/2;"
        sJava = sJava & " posR[i]=Math.random()*6.283;"
        sJava = sJava & " radi[i]=0;"
        sJava = sJava & " if (ns)"
        sJava = sJava & "  {"
        ' With layers, markup is built into tx and written at the end of the iteration; otherwise
        ' a div is written directly.
        sJava = sJava & "  tx+=""<layer z-Index=0 name=star_""+i+"" left=0 top=0 width=2 height=2 bgColor=" & System.Drawing.ColorTranslator.ToHtml(cColor) & "></layer>"";"
        sJava = sJava & "  }"
        sJava = sJava & "  else"
        sJava = sJava & "  {"
        sJava = sJava & "  document.write(""<div id=star_""+i+""  style='z-index:0; position:absolute; left:0;top:0;width:2;height:2;background:" & System.Drawing.ColorTranslator.ToHtml(cColor) & "'><img  width=1 height=1></div>"");"
        sJava = sJava & "  }"
        sJava = sJava & " if(ns){document.write (tx);tx="""";}"
        sJava = sJava & "}"
        sJava = sJava & "function jsGo777(){"
        sJava = sJava & "jsPos777();"
        ' rad_max is half the viewport diagonal, the largest distance from the centre to a corner.
        sJava = sJava & "rad_max=Math.sqrt(wid_scr*wid_scr+hei_scr*hei_scr)/2;"
        sJava = sJava & "for (i=0; i < numb_s;i++){"
        ' rad grows from 1 at the centre to 5 at rad_max. For example, in an 800x600 viewport
        ' rad_max is 500, and a star 250 pixels out gets rad 3, so with speed 1 it moves about 3
        ' pixels per tick; stars speed up and grow as they move outward.
        sJava = sJava & " rad=Math.sqrt(Math.pow((posY[i]-hei_scr/2),2)+Math.pow((posX[i]-wid_scr/2),2))/rad_max*4+1;"
        sJava = sJava & " posY[i]+=Math.round(Math.sin(posR[i])*rad*speed_s);"
        sJava = sJava & " posX[i]+=Math.round(Math.cos(posR[i])*rad*speed_s);"
        ' The rad*2 margin sends a star back to the centre, at size 1 and in a new direction,
        ' before it reaches the right or bottom edge.
        sJava = sJava & " if ((posX[i] > wid_scr-rad*2) || (posY[i] < 0 ) || (posY[i] > hei_scr-rad*2) || (posX[i] < 0))"
        sJava = sJava & "  {"
        sJava = sJava & "  posY[i]=hei_scr/2;"
        sJava = sJava & "  posX[i]=wid_scr/2;"
        sJava = sJava & "  posR[i]=Math.random()*6.283;"
        sJava = sJava & "  jsSlide777(""star_""+i,1,1);"
        sJava = sJava & "  jsMove777(""star_""+i,posX[i]+x_scrl,posY[i]+y_scrl);"
        sJava = sJava & "  }"
        sJava = sJava & " else{"
        ' The star is resized to rad pixels when floor(rad) differs from the value last stored.
        sJava = sJava & "  if(Math.floor(rad)!=radi[i]){jsSlide777(""star_""+i,rad,rad);radi[i]=rad;}"
        sJava = sJava & "  jsMove777(""star_""+i,posX[i]+x_scrl,posY[i]+y_scrl);"
        sJava = sJava & "  } "
        sJava = sJava & " }"
        sJava = sJava & "}"
        ' jsGo777 runs every 14 ms; the interval id is kept in the global starSpeed.
        sJava = sJava & "starSpeed=setInterval('jsGo777()',14);"

        PageFX.WriteJava(pgSender, sJava, "PageStarField777")

    End Sub

    ' "The Falling Stars of the Night" effect.
    ' This example shows a diagonal downward movement of real falling stars.
    ' Your stars will travel in a parallel direction with each other
    ' and continually right to left.
    Public Shared Sub StarsSlideRight(ByRef pgSender As System.Web.UI.Page, _
                                      ByRef cColor As System.Drawing.Color, _
                                      Optional ByVal nSmallStars As Integer = 21, _
                                      Optional ByVal nLargeStars As Integer = 7)


        Dim sJava As String

        ' All these names are globals, shared between the setup code and jsStarFly777.
        sJava = sJava & "SmallStars = " & nSmallStars & ";"
        sJava = sJava & "LargeStars = " & nLargeStars & ";"
        sJava = sJava & "SmallYpos = new Array();"
        sJava = sJava & "SmallXpos = new Array();"
        sJava = sJava & "LargeYpos = new Array();"
        sJava = sJava & "LargeXpos = new Array();"
        sJava = sJava & "Smallspeed= new Array();"
        sJava = sJava & "Largespeed= new Array();"
        ' With layers, stars are layers clipped to 1x1 or 2x2; otherwise each group of divs is
        ' wrapped in an absolute container with a relative inner div.
        sJava = sJava & "ns=(document.layers)?1:0;"
        sJava = sJava & "if (ns) {"
        sJava = sJava & "for (i = 0; i < SmallStars; i++) {"
        sJava = sJava & "document.write(""<LAYER NAME='sn""+i+""' LEFT=0 TOP=0 BGCOLOR='" & System.Drawing.ColorTranslator.ToHtml(cColor) & "' CLIP='0,0,1,1'></LAYER>"");"
        sJava = sJava & "}"
        sJava = sJava & "for (i = 0; i < LargeStars; i++) {"
        sJava = sJava & "document.write(""<LAYER NAME='ln""+i+""' LEFT=0 TOP=0 BGCOLOR='" & System.Drawing.ColorTranslator.ToHtml(cColor) & "' CLIP='0,0,2,2'></LAYER>"");"
        sJava = sJava & "   }"
        sJava = sJava & "}"
        sJava = sJava & "else {"
        sJava = sJava & "document.write('<div style=""position:absolute;top:0px;left:0px"">');"
        sJava = sJava & "document.write('<div style=""position:relative"">');"
        sJava = sJava & "for (i = 0; i < SmallStars; i++) {"
        ' Small stars get the ids si0, si1 and so on, and large ones li0, li1 and so on.
        sJava = sJava & "document.write('<div id=""si'+i+'"" style=""position:absolute;top:0;left:0;width:1px;height:1px;background:" & System.Drawing.ColorTranslator.ToHtml(cColor) & ";font-size:1px""></div>');"
        sJava = sJava & "}"
        sJava = sJava & "document.write('</div>');"
        sJava = sJava & "document.write('</div>');"
        sJava = sJava & "document.write('<div style=""position:absolute;top:0px;left:0px"">');"
        sJava = sJava & "document.write('<div style=""position:relative"">');"
        sJava = sJava & "for (i = 0; i < LargeStars; i++) {"
        sJava = sJava & "document.write('<div id=""li'+i+'"" style=""position:absolute;top:0;left:0;width:2px;height:2px;background:" & System.Drawing.ColorTranslator.ToHtml(cColor) & ";font-size:2px""></div>');"
        sJava = sJava & "}"
        sJava = sJava & "document.write('</div>');"
        sJava = sJava & "document.write('</div>');"
        sJava = sJava & "}"
        ' The initial viewport size is used only to scatter the stars at random start positions.
        sJava = sJava & "WinHeight = (document.layers)?window.innerHeight:window.document.body.clientHeight;"
        sJava = sJava & "WinWidth = (document.layers)?window.innerWidth:window.document.body.clientWidth;"
        sJava = sJava & "for (i = 0; i < SmallStars; i++) {"
        sJava = sJava & "SmallYpos[i] = Math.round(Math.random() * WinHeight);"
        sJava = sJava & "SmallXpos[i] = Math.round(Math.random() * WinWidth);"
        ' Speeds are in pixels per frame: small stars 1 to 6, large stars 5 to 15, so large stars
        ' cross faster.
        sJava = sJava & "Smallspeed[i]= Math.random() * 5 + 1;"
        sJava = sJava & "}"
        sJava = sJava & "for (i = 0; i < LargeStars; i++) {"
        sJava = sJava & "LargeYpos[i] = Math.round(Math.random() * WinHeight);"
        sJava = sJava & "LargeXpos[i] = Math.round(Math.random() * WinWidth);"
        sJava = sJava & "Largespeed[i] = Math.random() * 10 + 5;"
        sJava = sJava & "}"
        ' Called before its declaration; function declarations in the script are hoisted, so this
        ' works.
        sJava = sJava & "jsStarFly777();"
        sJava = sJava & "function jsStarFly777() {"
        ' Size and scroll are read again on every frame, so a star wrapping after a resize uses
        ' the new width.
        sJava = sJava & "var WinHeight = (document.layers)?window.innerHeight:window.document.body.clientHeight;"
        sJava = sJava & "var WinWidth = (document.layers)?window.innerWidth:window.document.body.clientWidth;"
        sJava = sJava & "var hscrll = (document.layers)?window.pageYOffset:document.body.scrollTop;"
        sJava = sJava & "var wscrll = (document.layers)?window.pageXOffset:document.body.scrollLeft;"
        sJava = sJava & "for (i = 0; i < LargeStars; i++) {"
        ' Stars move leftward. For example, a large star at x 12 with speed 8 goes to 4, then -4,
        ' then -12, which is below -10, so it jumps to the right edge with a new height and speed.
        sJava = sJava & "LargeXpos[i] -= Largespeed[i];"
        sJava = sJava & "if (LargeXpos[i] < -10) {"
        sJava = sJava & "LargeXpos[i] = WinWidth;"
        sJava = sJava & "LargeYpos[i] = Math.round(Math.random() * WinHeight);"
        sJava = sJava & "Largespeed[i] = Math.random() * 10 + 5;"
        sJava = sJava & "}"
        sJava = sJava & "if (ns) {"
        sJava = sJava & "document.layers['ln'+i].left = LargeXpos[i];"
        ' Only the vertical scroll offset is added, which keeps stars in the visible band when the
        ' page scrolls down.
        sJava = sJava & "document.layers['ln'+i].top = LargeYpos[i] + hscrll;"
        sJava = sJava & "}"
        sJava = sJava & "else {"
        ' pixelLeft and pixelTop take plain numbers, so no "px" suffix is appended.
        sJava = sJava & "document.getElementById('li'+i).style.pixelLeft = LargeXpos[i];"
        sJava = sJava & "document.getElementById('li'+i).style.pixelTop = LargeYpos[i] + hscrll;"
        sJava = sJava & "   }"
        sJava = sJava & "}"
        sJava = sJava & "for (i = 0; i < SmallStars; i++) {"
        sJava = sJava & "SmallXpos[i] -= Smallspeed[i];"
        sJava = sJava & "if (SmallXpos[i] < -10) {"
        sJava = sJava & "SmallXpos[i] = WinWidth;"
        sJava = sJava & "SmallYpos[i] = Math.round(Math.random()*WinHeight);"
        sJava = sJava & "Smallspeed[i] = Math.random() * 5 + 1;"
        sJava = sJava & "}"
        sJava = sJava & "if (ns) {"
        sJava = sJava & "document.layers['sn'+i].left = SmallXpos[i];"
        sJava = sJava & "document.layers['sn'+i].top = SmallYpos[i]+hscrll;"
        sJava = sJava & "}"
        sJava = sJava & "else {"
        sJava = sJava & "document.getElementById('si'+i).style.pixelLeft = SmallXpos[i];"
        sJava = sJava & "document.getElementById('si'+i).style.pixelTop = SmallYpos[i]+hscrll;"
        sJava = sJava & "   } "
        sJava = sJava & "}"
        ' The next frame is scheduled 10 ms later, with no stop condition.
        sJava = sJava & "setTimeout('jsStarFly777()', 10);"
        sJava = sJava & "}"

        PageFX.WriteJava(pgSender, sJava, "PageStarSlide777")

    End Sub

    ' This function writes the custom script into the
    ' head of the Html.
    Private Shared Sub WriteJava(ByRef pgSender As System.Web.UI.Page, _
                                 ByVal sJava As String, _
                                 Optional ByVal sBlockName As String = "CommonJava")

        ' A script that is still Nothing or empty registers no block. RegisterStartupScript keeps
        ' only the first block per key on a page, so each effect has its own key.
        If Len(sJava) > 0 Then
            ' The script text is wrapped in a script element with a language attribute, because
            ' the registration methods output the string exactly as given.
            Dim sbJav As New StringBuilder
            sbJav.Append("<script language='javascript'>")
            sbJav.Append(sJava)
            sbJav.Append("</script>")
            ' ASP.NET renders startup scripts near the end of the server form, after its controls,
            ' so the effects' document.write output lands there.
            pgSender.RegisterStartupScript(sBlockName, sbJav.ToString)
        End If

    End Sub

    ' This function writes the custom function into the
    ' head of the Html.
    Private Shared Sub WriteJavaFunction(ByRef pgSender As System.Web.UI.Page, _
                                         ByVal sJava As String, _
                                         Optional ByVal sBlockName As String = "CommonJava")

        ' Same guard: a Nothing or empty script registers nothing.
        If Len(sJava) > 0 Then
            Dim sbJav As New StringBuilder
            sbJav.Append("<script language='javascript'>")
            sbJav.Append(sJava)
            sbJav.Append("</script>")
            ' ASP.NET renders client script blocks near the start of the form, before its
            ' controls; they are tracked apart from startup scripts, so the shared default key
            ' does not collide with WriteJava's.
            pgSender.RegisterClientScriptBlock(sBlockName, sbJav.ToString)
        End If

    End Sub

End Class
