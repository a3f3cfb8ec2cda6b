' Builds client-side message overlays for ASP.NET pages by emitting CSS and jQuery code as strings
' and registering them with the page. DialogBox works in two steps: InitDialogBox registers the
' styles and the akDialog functions, and ShowDialogBox only emits a call to akDialogShow, so a
' page needs the first for the second to work. InfoBox___OBSOLETE follows the same pattern. Its
' Init defines showInfobox and showInfobox2, and ShowInfobox and ShowInfobox2 emit calls to them.
' The Show methods read the current Page from HttpContext, so they work only inside a Page
' request.
Imports System.Text
Imports System.Web
Imports Newtonsoft.Json

Public Class DialogBox
    Shared Sub InitDialogBox()
        Dim css As New StringBuilder
        ' These rules target the akoverlay and akdialog classes that the script below assigns, so
        ' renaming a class means editing both builders. Both layers start hidden and only
        ' akDialogShow shows them.
        css.Append(".akoverlay, .akdialog   { position:absolute; top:0; left:0; height:100%; width:100%; display:none; }")
        ' The overlay sits at z-index 2000 and the dialog at 2001, so the message stays above the
        ' dimmed layer.
        css.Append(".akoverlay              { background:dimgray; opacity:0.9; filter:alpha(opacity=90); z-index:2000; }")
        css.Append(".akdialog               { z-index:2001; font-size:80%; }")
        ' The table and table-cell pair, with vertical-align and text-align centred, centres the
        ' inline-block dialog_box inside the full-size dialog layer.
        css.Append(".akdialog .dialog_wrapper   { display:table; width:100%; height:100%; }")
        css.Append(".akdialog .dialog_container { display:table-cell; text-align:center; vertical-align:middle; background:white; padding:40px; white-space:nowrap; background:transparent; }")
        ' The 65px left padding leaves room for the icon that dialog_info or dialog_error sets as
        ' background-image at 10px 10px.
        css.Append(".akdialog .dialog_box       { display:inline-block; text-align:left; background:#e5e5e5 none no-repeat 10px 10px; padding:25px 25px 25px 65px; border-radius:5px; border:solid 1px transparent; }")
        css.Append(".akdialog .dialog_info      { background-image:url(data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAADAAAAAwCAYAAABXAvmHAAAABHNCSVQICAgIfAhkiAAAAAlwSFlzAAALEwAACxMBAJqcGAAAB2ZJREFUaIHtmW1wVNUZx//Pc3c3CQm0ktTUGaulCkM22S0UqoG8bMHJDCjmRYykVQRKK02AzhSBGSodS9XOtFU7dAhRHBSEFkpo86LMUKDY3byAlYxtEkJppYq2lFZAMGlIsnufpx9gbUju7t7dAF/k/+3ec59zfr/cm3vungPcyI18ukNXs6+c/Ps9IIdHIeMBGqvQVIKGQHSOlE6qckePMbrtpH9r31UbdKT1Hl/xPSr8KFTuBXM6AIiIyYwLAP8XEAeAdIBdAADRPiV9A0w7evDZ2pHKJCpAnsKSryvoCQBuAT4ioAGkBwnGW0k9GSfa2jYFBxd4fGW3iqmTQDpDicoYGAfBGRCeT+oNrW9re733ughk5d2fbRjGJgDTBWg3oD+5OKr/N+/s3dsfTz/ZvpKvQXQ1Ec8G8AGUKjub6vbEyxOXQE5h6TcFsgFAD5RXdTXVvwpA4x10cDwFxYVKXAPALaq/+Byff9zv94fs1tsWyC4s+TGB1gCyj4PG/PZDdf9JiNgid86alZTUm/QsgZaJ6H4Yrge6/LU9dmptCeQUlvwUoFUCfaErMGkpsE5GhhxhnIKSJSDdqODm0QOOWYcP774YqyamQE5h2XcBXa/QDUcDDcuvDmrkZBcWP0rgLaq6+2hTw0MAMK26fREzzQXUJMErzUu99eHrowp4fGW5ppoBFnqts7nhQYzwebeb7ILStaryQ1JjymceWbeQgF5H8uinLn4cdDld/dVQOtBSlbM1qoDbXe6ijP4OBTtTXM7JbQdqL1wP+MshT0FxwehvPF1GSmdbqjxPhxt8r7ybHOr7ONBS+eW7AIAj9cDpwRUEnsCgJdcZHgDUCh4A/IvGXTHxWQp4i4pSobISitc6A3X7ryWpVabXtP/cCh4A8ms68gB6P3zssOpA+lIXgZFuijxzLUGtEg1++gvtU9XU5x3KJeFzlndACAshePtYc+Ob1xJ2aC7B41wkeDJRreIs8y/LOR0+P+wOZBeUfIGAKWBdaTmKKuXXdHxFGK5+GjjStmRq0PK6hOG9T0WDb12edWpw27A7oKCZAEDAvqFt0zb+6ea8ms4/KGExCcqTQ0mt+TWd7usBL+c+fGgovKUAAVMAdHcEGjqHtRE9K4o1LZXeqpYq7wpymg8rZPtIJOzA9x1ueLx7//oNVvXDBQgTRHEclpMW33Joqac1fNT82KS/GjDmieq2u6s7shKBB/BRrMem/2RbiQD32BKAIpNI/xlp0NznWlMGHwcqs/8mQvOYEZdEGL610vujaPCty7NOKfAPBqd48u+7yY5AGgDLL0GCbjRGpb1cvmuXMfj84WU576hJFQ7gVTsS8cBfGhfdACDkSIspIAyTAGPoeQBoqfTWKfjgqbMTt1tKGKhwsGyNJhEvPAAoIQkAyCkDMQWg6FahMZEAWitzXgpL+J5844rXcOt3PCdIKaJEIvAAQKpjACDpgnbHFgA+IMYXIwkMlghljh0m0Vzl/TspVTigW6a92D7xCnjF+XjhAUBB4yBy1up3s8VbSI8DcqfbXe6KKUHG7yNJsFMqYGLL3dUdWZ/AV3nXxQsPABC4wXzcqsliItNDALuM9P7caAKDJQZuzvjlUImmxya9K2RWOIDfjgT+dt+CZALuAtBq1T5MIMWV5BdBSMD3xhIISxDTgeDnM341VOLNysnvOQZC0xL+ywMYredngpGkqgdsCbQdqL3ALHtV5WHgyYi/F4ZKALTfSsL/vcnnE4W/nPkC+TC5N/OgLYHLeZmZb/X42ufaEQD+LxHKTN8xVCJReHfenNsEOpfB24culEUV6AxMboDIMdPUH5SXl1vOCZEklHhfKDN9x5QXjzhHAg8AxPwEC4vhCD4X6ZoId2CdKPNaZniO/Tu01K7AYIlkcV0hES98jq94KhG+paTVfz64J+KnTdRViez80j0K+Ijx1aOB+mPxiOTVdCwWwTwm2QKi2wGarSFHhR14b1FRqlxMeUuIx5imZB1vbRw2gYUT9Z9UDediAD0E7Lb6kIqWlkrPZih/W5WYiN92nD4z0w48AJL+1M0CTCDWR6LBAzYWtjwFxYWqvA+sR4IhnR2rwxGGsgtK1xNhOaArOwMNEZ/9Twrs9JpTWFwmwK8Bbgc553T5a0/Hroovbne5izMGNgG0ANCfdQYaVtups7246/aVzYKpuxnaTYbO7/A3Wk4siSR7RukdGsJOJkxVYO3RQL3t1ZC4ltcv7w3sAuCGYpvhDK6J9oaIFW9RUar0jVohpGsA7gNkYVegsTGePuLe4MjNfTClxxX8PoRWgYUA3gZgc2eg/pDdPjz5D3xJyFxAqksvbUvpzpDyir801f0rXp6E98jceXNuY8NYLaBFDIwC8L4CB1XpiMHmcRN0hpi6DaEUVblJQeMh6hWmGQx4AREIvy6EZ7qa6v+YKMeIdyndvvI0SHAuQe8jpRlgZES6VoBeiLYw43eGI7RzJI9fOFdzmxUAMLGg7BYnzPGqNBagNIH0MRsXSOhER7PnvWu1OXIjN/Jpzf8A96PLMoqtNuEAAAAASUVORK5CYII=); background-color:azure; border-color:dodgerblue; }")
        css.Append(".akdialog .dialog_error     { background-image:url(data:image/png;base64,iVBORw0KGgoAAAANSUhEUgAAADAAAAAwCAYAAABXAvmHAAAABHNCSVQICAgIfAhkiAAAAAlwSFlzAAALEwAACxMBAJqcGAAACGZJREFUaIHtWXtw1NUZPd+3m1cFUoQBLAydUgqS7CZRRoTdJFsER4SaBKZBawFlBEwCBTrWPrUxxRadopWW7gZoDCAOKhYSS5VWoWxehDebTTYFx4q0VF4poLSEZH/f1z9CZvLY3z4g9jHD+Wtn77nnO2fv3d/d/S5wEzdxE//XoL4SmrimcbTFIlMUNAEiY5X5NgD9rw1/CtW/A3rMAtovTLvqCuwf9EXdGwrgWtPYL2jRx0RkPjOnX3v7rALNgJwk0GUAUGg/gEcSMA7AkA6aHBWl8n79pOzdeRn//I8GGL/2YFyCJHybRL4H5lshul8t2GxVy86qwtT3w83NXHd0jAjfR6pzAb4LkBYorbSeaVntLZkc/MwDZJX67hTFZoDHKWSHwLKivtC2P1YdAMgsbbpbVZ4GMEOgTWTwnLoltqOxaMQUwOH2L1CSNQDOsuLx2qL0d2KZb6rraZhOSmtFZTBARXsXp5VHO5ejJTrd/qeIsB7g3Wq1ZPSVeQCoK0x7u82wZBDRHmZ62eH2/zDauVEFcHr83wFhhUA3jhjU/ED9Qts/rt9uaBz4VkpL3JmWBwS6kQg/dbr9y6OZF3ELOTy+XBJsB9PrtQX2h0GkN243DIqVJw1p3MKQfCLOqSmy7whHD7sCzrWNIxVcDsbBC4P4kc/cPACUkCQHE+YJ82FV2TjRc2R4OHr4LWToL6GIZ4s+GJhta+tTo2Gwc9mYq0R4EOBEi1peCsc13UKZpb4pqvyeKr5bV2T/uRkvxTVzGqvco0rn2jlYfty743y4gi6Xy3peB+ZAdaSC6gLVFaaPYKe74fsgWkmiX61ZnOYNxTFdAcPAU1D87eJgWm3GsWXlPkui00n5NVX50GrwWzbXrNvN+OOn5iefMz7/NinGkuIEkxalZuWWmPH7tyf+QkQ+FqKnzTgh4VzTlOr0+NXpbnjCjJPiyh9my8rt9ihNcX5tpC07rzZUiPFT85NTs/PeS3HlZXZ935ad92bq5Lwvm9VxuP1POj1+nbS2IeQHE3IF1CJzIWin9uAmM2GStlFK6HZqBmp3nBQj+A2olHUNMX5qfnJrW/tvlfBMwFtR011IvWRImlkdI043CRBkwdyoA5BiujK8NcvuPGcmbGUEAHIAxd00eoboNM/Qkl7mAUDhAFmbzersW5h2hqFVgE6PKsBdvwoMgoqNoLvNRAHA5628yMCrtixfebgQV9quVjK0xF9VWd1TIzUrdzmAlkbvtj+Hq6Wg3RCkZ7obBkYMYI1rTwUzqdChcKIA4K+qWAfggC3Lt8EsBIn1R2bmFbA3VmUsjVSHVA6DmUCUEjEAC40GAIODxyMJA0BjdcUaAe1LyT6yMT8/39IzRFPNttpe5rPzlilgD1RnLARKJFINZT4OAAL5SsQAAAYCgCUusSWaAAAQqN7+awLtDXzcvqlniJ6wZc9cqqpp0ZoHgKt09drZYom8hQBKAoDhA/z/ika8E01VlW6QHgmcbl9vxrFn5T4qYjhjMQ8Aowb+5TIAkOotPcd6ByC0AsDF1jGJ0RYAgNETpg0g0Awi2mLGMcTYzUzD0zJ9o2PRPvWJ/XMdr/RKz7FeARR0CQAutVKv5TLDWEdO/8T4xAoQ/ayxavu7ZryOL7bxsJCUjcue1Ws/m0Fb5VYAANHFnmO9Ayg+AABrO0dVYKwjp3+clSrAtDKc+U4EanecFJFvskhZuBO4KyxsdHrp1cnoFSBeEOgYoYxIwimu/H5WK28H+LlQ5m1ZeUts2bkbQj1iVYNz1JAye+asUZHqKHV4ETUCEQN4l9hOq+j7gHFPBF0io/11Aj0fynxqdm4RIA4AzWaHHQyZZ3Dw5bR77+315ewGwWRAmvcWZZyNGAAAiOkdAk+ZsPr4ADPNFFeekxjHQpp35RVCyDluWMLcxqrK5xXqNwvBSlvkyi0zzeqMX3swWSD3QGlnqPGQAQzQqwCS4uNaHzIThiHDoOh12Nmy8gqg6ky5LW7e1q1bDQBoqq5cZRZClS8JUbJZmUSJf4iZE5l1c9QB6gtt+wU4ZICeQLGG5MTFG3tBMrPrwWXPzlskJM6UofGPdJrvRNcQnXNGT5uWQCwLwcE/hKqR/8YbFog+CciB6oL0w6E4pv/InJ6GmQBtA7CgttBeFoqTmp0zD+DHCNgFIEWgF1KHxi/pab7bHFdeIVQXAGhW0O0ktKqpZvtrJh4eB6gUhJzaAvvvYgoAAA6Pfw9BbNRmjDP7aW3PnDFQLNZ0K3DC5608EU6vExMnfj3pUryMoPOWjwKBrSH/a9+9vmGotU0DSnykrsg+1UzLGq6QISi0Mh/SeHoFqveH6kr4a35/AcCeaIx3or7+zSsAzHuoxcqWYONmgBLZahSF0wrbldi32N6siqUA3ef0NK6KxeSNwDHU/yIBU5Vlcc2ijKh+FYeF093wotPjV4enYUUf+ItU61mnx68Ot8+0E9IV0TV3VclR2lhKwCJRKYtPGrDEO/9LrTfktAdc5R8mBlsvuwHMh6K0ttBWFE0jLabutNPjfwYiPwbDp4ZlfqytcDNMcjfdQSQbSMQOouLaorSoVzrm+wGn23c/lMsFGMys61hoZfVi+19j1QE6Wpcw9AeiWAjIWQI/WrfY/sdYNK73hiY5URJ+ApECgAmsbyn0lTjDssu7xHY53FzHb5r789X2KcqYA6EcYRECeYJticX7l435JFYvN3RHNmGdb4TV4OUkmAPGUAGCAHwMNEP1I6h+2lGF+oPoi9JxR5bOgFUhp6HYLCQv1Rfecep6PfTJLaWr+E/W9iGDs4h0iihNAGQswMOZYQEAERiAnAL4GLHuI9CuLwxqrt46e7bpif0/gYkv1CVNfKEu6b/t4yZuIgz+DQTuuyzfT9FbAAAAAElFTkSuQmCC); background-color:papayawhip; border-color:crimson; }")

        Dim js As New StringBuilder
        Dim NL = Environment.NewLine
        ' Both elements are created as soon as the script runs, but they are attached to body only
        ' in the jQuery ready handler, once the body exists.
        js.Append(NL & "var $akDialogOverlay=$('<div/>'), $akDialogDialog=$('<div/>');")
        js.Append(NL & "$(function(){")
        js.Append(NL & "    $akDialogOverlay.appendTo($('body')).addClass('akoverlay');")
        js.Append(NL & "    $akDialogDialog.appendTo($('body')).addClass('akdialog').append( $('<div/>').addClass('dialog_wrapper').append( $('<div/>').addClass('dialog_container').append( $('<div/>').addClass('dialog_box') ) ) );")
        ' A click on the overlay or anywhere on the dialog, including the message box itself,
        ' hides and clears it.
        js.Append(NL & "    $akDialogOverlay.click(function(){ akDialogHide() });")
        js.Append(NL & "    $akDialogDialog.click(function(){ akDialogHide() });")
        js.Append(NL & "});")
        ' Empties the box and drops both state classes, so the next show starts from a neutral
        ' box.
        js.Append(NL & "function akDialogReset() { $('.dialog_box').html('').removeClass('dialog_info').removeClass('dialog_error'); }")
        js.Append(NL & "function akDialogHide() { akDialogReset(); $akDialogOverlay.hide(); $akDialogDialog.hide(); }")
        ' The message is inserted as HTML, so markup in it renders. A truthy true_false picks the
        ' info style, and anything else picks the error style. A positive hide_after_seconds
        ' schedules a hide: 5 gives a 5000 ms timer. Null, 0 or a negative value leaves the dialog
        ' open until it is clicked.
        js.Append(NL & "function akDialogShow(message, true_false, hide_after_seconds) {")
        js.Append(NL & "    akDialogReset();")
        js.Append(NL & "    $akDialogOverlay.show();")
        js.Append(NL & "    $akDialogDialog.show();")
        js.Append(NL & "    $('.dialog_box').html(message).addClass( true_false ? 'dialog_info' : 'dialog_error' );")
        js.Append(NL & "    if (hide_after_seconds && hide_after_seconds>0) {")
        js.Append(NL & "        window.setTimeout( function(){ akDialogHide() }, hide_after_seconds * 1000);")
        js.Append(NL & "    }")
        js.Append(NL & "}")

        ' These keys are fixed, unlike the per-call keys built in ShowDialogBox.
        Styles.RegisterStyleBlock(css, "key_css_dialog_box_2016")
        Scripts.RegisterBlockHeader(js.ToString, "key_js_dialog_box_2016")
    End Sub

    ''' <summary>
    ''' TrueFalse selects the info style (True) or the error style (False). The timeout is in
    ''' seconds, and 0 leaves the dialog open until it is clicked.
    ''' </summary>
    Shared Sub ShowDialogBox(message As String, TrueFalse As Boolean, Optional timeout As Integer = 0)
        Dim js = New StringBuilder
        Dim key = "key_js_dialog_box_2016_" & Common.NewGUID(8)
        Dim NL = Environment.NewLine
        ' JavaScriptStringEncode escapes quotes, backslashes and line breaks so the message fits
        ' in the single-quoted literal below. HTML tags are not escaped and still render.
        message = HttpUtility.JavaScriptStringEncode(message)
        js.Append(NL & "$(function(){")
        ' The timeout appears twice in a conditional: 0 yields "0>0 ? 0 : null" and passes null,
        ' while 5 passes 5. Boolean.ToString gives True or False, which is lower-cased into a
        ' JavaScript literal.
        js.AppendFormat(NL & "  akDialogShow('{0}', {1}, {2}>0 ? {2} : null);", message, TrueFalse.ToString.ToLower, timeout)
        js.Append(NL & "});")

        HelpersBrileVia.Scripts.RegisterBlockHeader(js.ToString, key)

        ' DirectCast throws InvalidCastException when the current handler is not a Page.
        Dim page = DirectCast(HttpContext.Current.Handler, System.Web.UI.Page)
        ' The final True makes ScriptManager wrap the code in script tags. A key already
        ' registered for the same page type is ignored, so each call relies on the suffix from
        ' Common.NewGUID(8) differing between calls.
        System.Web.UI.ScriptManager.RegisterStartupScript(page, page.GetType(), key, js.ToString, True)
    End Sub
End Class

'----------------------------------------------------------------------OBSOLETE----------------------------------------------------------------------
'----------------------------------------------------------------------OBSOLETE----------------------------------------------------------------------
'----------------------------------------------------------------------OBSOLETE----------------------------------------------------------------------
Public Class InfoBox___OBSOLETE
    ''' <summary>
    ''' Declaration order makes Info 0 and Error 1. These numbers reach the script, which treats 0
    ''' as info and anything else as error.
    ''' </summary>
    Public Enum InfoBoxType
        Info
        [Error]
    End Enum

    ''' <summary>
    ''' Registers the bar styles and the showInfobox and showInfobox2 functions. The bar of
    ''' showInfobox takes className_infobox; that of showInfobox2 the fixed infobox2 class.
    ''' </summary>
    Public Shared Sub Init(Optional speed As Double = 1, Optional className_infobox As String = "infobox", Optional className_info As String = "info", Optional className_error As String = "error", Optional bgImage_info As String = "", Optional bgImage_error As String = "")
        Dim css As New StringBuilder()
        Dim js As New StringBuilder()

        Dim NL = Environment.NewLine

        'Infobox default style
        css.AppendFormat(".{0} {{", className_infobox)
        css.Append("width: 100%;")
        css.Append("border: 1px solid;")
        css.Append("color: #fff;")
        css.Append("padding: 32px 16px 16px 64px;")
        css.Append("position: fixed;")
        css.Append("background-position: 8px 8px;")
        css.Append("background-repeat: no-repeat;")
        css.Append("}")
        Dim className_infobox2 = "infobox2"
        ' The doubled brace escapes a literal { in AppendFormat. This class name is fixed because
        ' showInfobox2 falls back to it when it gets no class name.
        css.AppendFormat(".{0} {{", className_infobox2)
        css.Append("width: 100%;")
        css.Append("border: solid 1px gray;")
        css.Append("color: #fff;")
        css.Append("padding: 32px 16px 16px 64px;")
        css.Append("margin: 0;")
        css.Append("position: absolute;")
        css.Append("top: 0;")
        css.Append("left: 0;")
        css.Append("z-index: 1000;")
        css.Append("background-position: 8px 8px;")
        css.Append("background-repeat: no-repeat;")
        css.Append("}")

        'Infobox info style
        css.AppendFormat(".{0} {{", className_info)
        css.Append("border-color: #55a12c;")
        css.Append("background-color: #61b832;")
        ' A background-image rule is added only when an image is passed. It sits at 8px 8px inside
        ' the 64px left padding.
        If bgImage_info > "" Then
            css.AppendFormat("background-image: url({0});", bgImage_info)
        End If
        css.Append("}")

        'Infobox error style
        css.AppendFormat(".{0} {{", className_error)
        css.Append("border-color: #c43d3d;")
        css.Append("background-color: #de4343;")
        If bgImage_error > "" Then
            css.AppendFormat("background-image: url({0});", bgImage_error)
        End If
        css.Append("}")

        ' className_infobox is written into the generated function at Init time, so the Init call
        ' decides which class showInfobox uses.
        js.Append(NL & "function showInfobox(html, type, timeout) { showInfobox2(null, html, type, timeout, '" & className_infobox & "'); }")
        js.Append(NL & "function showInfobox2(containerSelector, html, type, timeout, className) {")
        ' "!parseInt(timeout)>0" compares a boolean with 0, so it is true only when timeout parses
        ' to 0 or not a number. In that case an info bar (type 0) gets 3000 ms, while an error bar
        ' gets no timer and stays until it is clicked.
        js.Append(NL & "    if (type==0 && !parseInt(timeout)>0) timeout=3000;")
        ' containerSelector is used as a jQuery selector as it stands. When it is null or matches
        ' nothing, the bar is prepended to the page's form elements, or else to body.
        js.Append(NL & "    var container = $(containerSelector);")
        js.Append(NL & "    if (!container.length) container = $('form');")
        js.Append(NL & "    if (!container.length) container = $('body');")
        ' A missing className falls back to infobox2. Type 0 adds the info class and any other
        ' type adds the error class.
        js.AppendFormat(NL & "var $divInfoBox = $('<div/>').html(html).addClass(className || '{0}').addClass(type==0?'{1}':'{2}')", className_infobox2, className_info, className_error)
        js.Append(NL & "    container.prepend($divInfoBox);")
        ' A click or the timer removes only that bar, and other bars already prepended stay.
        js.Append(NL & "    $divInfoBox.click(function(){ $(this).hide('slow'); $(this).remove(); });")
        js.Append(NL & "    if (timeout>0)  window.setTimeout(function(){ $divInfoBox.hide('slow'); $divInfoBox.remove(); }, timeout);")
        js.Append(NL & "}")

        HelpersBrileVia.Styles.RegisterStyleBlock(css, "css_obnorel_framework_infobox")
        HelpersBrileVia.Scripts.RegisterBlockHeader(js.ToString, "js_obnorel_framework_infobox")
    End Sub

    ''' <summary>
    ''' The timeout is in seconds and multiplied by 1000 for the script: 2.5 becomes 2500 ms, and 0
    ''' lets an info bar fall back to the 3000 ms default.
    ''' </summary>
    Public Shared Sub ShowInfobox(html As String, type As InfoBoxType, timeout As Double)
        Dim js As New StringBuilder()

        ' Quotes become HTML entities so the text still renders as quotes, then backslashes and
        ' line breaks are escaped so it fits in a single-quoted literal.
        html = Replace(html, """", "&quot;")
        html = Replace(html, "'", "&#39;")
        html = HttpUtility.JavaScriptStringEncode(html)

        js.Append("$(function(){")
        js.AppendFormat("showInfobox('{0}', {1}, {2});", html, CInt(type), timeout * 1000)
        js.Append("});")

        Dim key As String = String.Format("js_showinfobox_{0}", Common.NewGUID(8))
        Dim page = DirectCast(HttpContext.Current.Handler, System.Web.UI.Page)
        HelpersBrileVia.Scripts.RegStartupScript(js.ToString, key)
        System.Web.UI.ScriptManager.RegisterStartupScript(page, page.GetType(), key, js.ToString, True)
    End Sub

    ''' <summary>
    ''' showInfobox2 uses containerClassName as a jQuery selector as it stands, so a class needs its
    ''' leading dot, as in ".messages". Because no class name is passed, the bar takes the infobox2
    ''' style.
    ''' </summary>
    Public Shared Sub ShowInfobox2(containerClassName As String, html As String, type As InfoBoxType, timeout As Double)
        Dim js As New StringBuilder()

        html = Replace(html, """", "&quot;")
        html = Replace(html, "'", "&#39;")
        html = HttpUtility.JavaScriptStringEncode(html)

        js.Append("$(function(){")
        js.AppendFormat("showInfobox2('{0}', '{1}', {2}, {3});", containerClassName, html, CInt(type), timeout * 1000)
        js.Append("});")

        Dim key As String = String.Format("js_showinfobox2_{0}", Common.NewGUID(8))
        Dim page = DirectCast(HttpContext.Current.Handler, System.Web.UI.Page)
        HelpersBrileVia.Scripts.RegStartupScript(js.ToString, key)
        System.Web.UI.ScriptManager.RegisterStartupScript(page, page.GetType(), key, js.ToString, True)
    End Sub

End Class
'----------------------------------------------------------------------/OBSOLETE----------------------------------------------------------------------
'----------------------------------------------------------------------/OBSOLETE----------------------------------------------------------------------
'----------------------------------------------------------------------/OBSOLETE----------------------------------------------------------------------
