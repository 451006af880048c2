Imports Microsoft.VisualBasic
Imports System.Text.RegularExpressions
Imports System.IO
Namespace Text
    Public Module Parse


        ''' <summary>
        ''' Parses a CSS style tag
        ''' </summary>
        ''' <param name="AttributeName">The CSS property you wish to extract from the HTML</param>
        ''' <param name="CssStyle">Big ole' CSS/HTML blob</param>
        Public Function GetCSSAttribute(ByVal AttributeName As String, ByVal CssStyle As String) As String
            ' All spaces and line breaks are removed first, so a value such as "1px solid" comes
            ' back as "1pxsolid".
            CssStyle = CssStyle.Replace(" ", "").Replace(vbCrLf, "").Replace(vbLf, "")
            If CssStyle.IndexOf("{"c) <> -1 Or CssStyle.IndexOf("}"c) <> -1 Then Throw New Exception("The style tag parameter appears to be a complete CSS style.  Please pass only the style details stored between the {...} tags of the style you wish to parse")

            ' Example: AttributeName "color" on "width:5px;color:red" returns "red". AttributeName
            ' goes into the pattern unescaped, and the value has a group of its own, so
            ' "font-size" works too. Because of [^:]*, "border" also matches "border-width". The
            ' greedy prefix makes the last match win.
            Dim pattern As String = "(?<pre>.*(;|\s|^))" + AttributeName + "[^:]*:(?<value>[^;]+)(;|$)(?<post>.*)"
            Dim replace As String = "${value}"
            ' With no match Regex.Replace returns the input unchanged, which the next check treats
            ' as not found.
            Dim AttributeValue As String = Regex.Replace(CssStyle, pattern, replace)
            'If there's no match, return empty string
            If AttributeValue = CssStyle Then Return ""
            Return AttributeValue
        End Function

        ''' <summary>
        ''' Simple function for extracting an attribute from an HTML or XML tag.
        ''' </summary>
        ''' <param name="AttributeName">Attribute which value you want to extract</param>
        ''' <param name="HTML">HTML full TAG containing the named property</param>
        Public Function GetHTMLAttribute(ByVal AttributeName As String, ByVal HTML As String) As String
            ' Lowercasing both sides makes the match case-insensitive, but the returned value is
            ' lowercase as well.
            AttributeName = AttributeName.ToLower
            HTML = HTML.ToLower
            ' Finds the first "name=" anywhere in the tag, with no spaces allowed around "=".
            ' Asking for "id" also finds "data-id=".
            If HTML.IndexOf(AttributeName & "=") = -1 Then Return ""
            Dim Value As String = HTML.Substring(HTML.IndexOf(AttributeName & "=") + AttributeName.Length + 1)
            If Value = "" Then Return ""

            Dim OpeningChar As Char = Value.Chars(0)
            ' For a quoted value, a missing closing quote leaves IndexOf at -1 and Substring
            ' throws ArgumentOutOfRangeException.
            If OpeningChar = """" Or OpeningChar = "'" Then
                'It's a delimeted attribute
                'Strip off the opening char
                Value = Value.Substring(1)
                'Grab the rest up until the closing char
                Value = Value.Substring(0, Value.IndexOf(OpeningChar))
            Else
                'This attribute is terminated by a space, or end of tag
                Dim TerminatorIndex As Integer = -1
                ' A space ends the value before "/>" or ">" are considered. Example: "id=main
                ' class=x>" gives "main".
                If Value.IndexOf(" ") <> -1 Then
                    TerminatorIndex = Value.IndexOf(" ")
                ElseIf Value.IndexOf("/>") <> -1 Then
                    TerminatorIndex = Value.IndexOf("/>")
                ElseIf Value.IndexOf(">") <> -1 Then
                    TerminatorIndex = Value.IndexOf(">")
                End If
                If TerminatorIndex <> -1 Then Value = Value.Substring(0, TerminatorIndex)
            End If
            Return Value
        End Function
        ''' <summary>
        ''' Useful if you're parsing an HTML file and pulling out HREF="" tags. If the URL is fully qualified (http://www.microsoft.com/Product/prodinfo.htm) then
        ''' This function will return it without modification.  If the URL is relative (../products/product.htm), we join it with the HREF where that link was found
        ''' to get the fully-qualified URL.
        ''' </summary>
        ''' <param name="URLWhereHrefFound">The source page.  Example:  www.google.com/index.html </param>
        ''' <param name="PossibilyRelativeHref">Relative URL on sourcepage which points somewhere. Example:  ../contact.html </param>
        ''' <returns>If PossibilyRelativeHref was not an fully qualified URL (starting with 'http:\\), a string 
        ''' containing the fully-qualified form of PossibilyRelativeHref.  Otherwise, function returns passed-in
        ''' value for PossibilyRelativeHref</returns>
        ''' <remarks>
        ''' URLWhereHrefFound will be converted to lowercase and have "http://" if necessary, but otherwise
        ''' left in its original form when returned by the function.  If a null value is passed in for PossibilyRelativeHref
        ''' function throws an error.
        ''' </remarks>
        Public Function GetFullUrl(ByVal URLWhereHrefFound As String, ByVal PossibilyRelativeHref As String) As String
            URLWhereHrefFound = URLWhereHrefFound.ToLower
            Dim LowerHref As String = PossibilyRelativeHref.ToLower

            If LowerHref.IndexOf("http://") = -1 AndAlso LowerHref.IndexOf("https://") = -1 Then
                'Then it's a relative url
                If PossibilyRelativeHref.StartsWith("/") Then
                    PossibilyRelativeHref = PossibilyRelativeHref.Substring(1)
                    Dim SiteRoot As String = URLWhereHrefFound.Replace("http://", "")
                    If SiteRoot.IndexOf("/") <> -1 Then SiteRoot = SiteRoot.Substring(0, SiteRoot.IndexOf("/"))
                    URLWhereHrefFound = "http://" & SiteRoot
                End If
                Dim SrcUrlWithoutHttp As String = URLWhereHrefFound.Replace("http://", "")
                If SrcUrlWithoutHttp.IndexOf("/") <> -1 Then
                    URLWhereHrefFound = "http://" & SrcUrlWithoutHttp.Substring(0, SrcUrlWithoutHttp.LastIndexOf("/"))
                End If
                While PossibilyRelativeHref.StartsWith("../")
                    PossibilyRelativeHref = PossibilyRelativeHref.Substring(3)
                    If URLWhereHrefFound.LastIndexOf("/") > URLWhereHrefFound.IndexOf("//") + 1 Then
                        URLWhereHrefFound = URLWhereHrefFound.Substring(0, URLWhereHrefFound.LastIndexOf("/"))
                    End If
                End While
                ' Path.Combine joins with a backslash on Windows, and Replace turns it into "/".
                PossibilyRelativeHref = Path.Combine(URLWhereHrefFound, PossibilyRelativeHref).Replace("\", "/")
            End If
            Return PossibilyRelativeHref
        End Function

    End Module
End Namespace
