Public Class cFileNameAnalysis

    ''' <summary>
    ''' Scores that AssignValue gives one segment. Both start near 1000. A higher ArtistValue makes
    ''' the segment a likelier artist, and a higher TitleValue makes it a likelier title.
    ''' </summary>
    Private Structure AnalysisDataStructure
        Dim ArtistValue As Integer
        Dim TitleValue As Integer
    End Structure

    ''' <summary>
    ''' Result of Analyze. Each field stays an empty string when no segment scores above zero for
    ''' it.
    ''' </summary>
    Public Structure FileDataStructure
        Dim Artist As String
        Dim Title As String
    End Structure

    ''' <summary>
    ''' Each of these characters found in a segment adds 5 to its artist score. If any of them is
    ''' present, the title score loses 1, however many there are.
    ''' </summary>
    Const LikelyArtistCharacters = "&,("
    ''' <summary>
    ''' These words match only when padded by spaces on both sides, so a word at the very start or
    ''' end of a segment never counts. "this" and "they" are listed twice, so each of them scores
    ''' twice.
    ''' </summary>
    Const GrammarWords = "you|you'll|you're|yourself|ourself|we|we'll|we're|us|our|can|can't|could|might|may|should|he|she|they|me|I|him|her|himself|herself|oneself|who|whom|whomever|whatever|these|those|this|that|of|to|from|than|on|be|been|is|are|will|shall|ought|it|it's|this|they|they're|themself|in|the|were|have|had|has|which|what|where|why"
    Const NumberCharacters = "0123456789"
    ''' <summary>
    ''' Names match as plain substrings, ignoring case, so "cher" also matches inside a longer word.
    ''' barry, nirvana and george are listed twice, so each counts double.
    ''' </summary>
    Const KnownArtistNames = "amy|barry|beach boys|boyz ii men|britney|catherine|cher|children|commodores|crash test dummies|daryl|depeche|duran|elvis|erasure|eric|estefan|foreigner|fred|george|hall & oats|harry|james|kravitz|manilow|matchbox|michael|neil|new order|nirvana|peobo|pet shop boy|peter|pointer sisters|presley|randy|red hot chili peppers|shania|spin doctors|tv|ub40|john|barry|nirvana|george|rolling stones|kool & the gang|olivia"


    ''' <summary>
    ''' The passed Delimiter is always replaced by GetDelimiter's choice. For "Cher - Believe" the
    ''' delimiter is " - ". "Cher" scores artist 1007 and title 993, while "Believe" scores artist
    ''' 999 and title 1001, so Artist is Cher and Title is Believe.
    ''' </summary>
    Friend Function Analyze(ByVal TextToEvaluate As String, ByVal Delimiter As String) As FileDataStructure
        Dim ThisSegment As String
        Dim SegmentValue As AnalysisDataStructure
        Dim SubjectToCheck As FileDataStructure
        Dim HighestArtistValue As Integer = 0
        Dim HighestTitleValue As Integer = 0
        Dim NextHighestTitleValue As Integer
        Dim OtherPermutation As String
        Dim i As Integer
        Dim SegmentList As cStringToArray2

        OtherPermutation = ""
        SegmentList = New cStringToArray2
        SubjectToCheck.Artist = ""
        SubjectToCheck.Title = ""
        ' Underscores become spaces before the delimiter is chosen, so "Cher_-_Believe" becomes
        ' "Cher - Believe" and splits on " - ".
        TextToEvaluate = SwapCharacters(TextToEvaluate, "_", " ")
        TextToEvaluate = Trim(TextToEvaluate)
        Delimiter = GetDelimiter(TextToEvaluate)

        'break into segments
        'assign detriment or benefit
        'total detriment or benefit
        'determine artist from greatest benefit
        'determine artist from least detriment
        'if same then assume artist is least detriment
        'determine title from greatest detriment
        SegmentList.MakeArray(TextToEvaluate, Delimiter)
        ' The comparisons are strictly greater, so on a tie the earlier segment keeps the artist
        ' or title slot.
        For i = 0 To SegmentList.Count - 1
            ThisSegment = Trim(SegmentList.StringArray(i))
            SegmentValue = AssignValue(ThisSegment)
            If SegmentValue.ArtistValue > HighestArtistValue Then
                HighestArtistValue = SegmentValue.ArtistValue
                SubjectToCheck.Artist = ThisSegment
            End If
            If SegmentValue.TitleValue > HighestTitleValue Then
                ' The segment that held the best title score so far becomes the runner-up.
                OtherPermutation = SubjectToCheck.Title
                NextHighestTitleValue = HighestTitleValue
                HighestTitleValue = SegmentValue.TitleValue
                SubjectToCheck.Title = ThisSegment
            ElseIf SegmentValue.TitleValue > NextHighestTitleValue Then
                OtherPermutation = ThisSegment
                NextHighestTitleValue = SegmentValue.TitleValue
            End If
        Next
        ' When one segment wins both slots, the title falls back to the runner-up, the segment
        ' with the next best title score. With a single segment there is none, so Artist and
        ' Title stay equal.
        If SubjectToCheck.Artist = SubjectToCheck.Title Then
            If OtherPermutation <> "" Then
                SubjectToCheck.Title = OtherPermutation
            End If
        End If
        Return SubjectToCheck
    End Function

    ''' <summary>
    ''' Each feature shifts the two scores from a base of 1000. A one-word segment with no special
    ''' characters, grammar words, digits or known names ends at artist 999 and title 1001.
    ''' </summary>
    Private Function AssignValue(ByVal TextSegment As String) As AnalysisDataStructure
        Dim PhraseValue As AnalysisDataStructure
        Dim Value As Integer = 1000
        Dim Count, TitleValue As Integer
        TitleValue = 1000

        '.Cut  & Lucy (possible artist)
        Count = SymbolMatch(TextSegment, LikelyArtistCharacters)
        Value = Value + (Count * 5)
        TitleValue = TitleValue - IIf(Count > 0, 1, 0)
        '.Count number of words * -1 for each count
        Count = WordCount(TextSegment, " ")
        ' Every word costs the artist score 1 and adds 1 to the title score, so longer segments
        ' lean toward being the title.
        Value = Value - Count
        TitleValue = TitleValue + Count

        '.You're Getting Tired  (part of a title)
        Count = PhraseMatch(TextSegment, GrammarWords, True)
        Value = Value - Count
        ' Each grammar word adds 4 to the title score but costs the artist score only 1.
        TitleValue = TitleValue + Count * 4

        '.Numbers     did it had or was it a number 
        Count = SymbolMatch(TextSegment, NumberCharacters)
        ' Each digit takes 4 from both scores.
        Value = Value - (Count * 4)
        TitleValue = TitleValue - (Count * 4)


        '.Known Artist
        Count = PhraseMatch(TextSegment, KnownArtistNames)
        ' Each known-name match adds 8 to the artist score and takes 8 from the title score, so
        ' "Cher" moves from 999/1001 to 1007/993.
        PhraseValue.ArtistValue = Value + (Count * 8)
        PhraseValue.TitleValue = TitleValue - (Count * 8)
        Console.WriteLine("ArtistValue: " + CStr(Value))
        Console.WriteLine("TitleValue: " + CStr(TitleValue))
        Return PhraseValue
    End Function

    ''' <summary>
    ''' Sums WordMatch over every "|"-separated entry of SearchPhrase, so an entry listed twice
    ''' counts again.
    ''' </summary>
    Private Function PhraseMatch(ByVal TextToSearchAgainst As String, ByVal SearchPhrase As String, Optional ByVal Standalone As Boolean = False) As Integer
        Dim Count, Value As Integer
        Dim PhraseAsArray As cStringToArray2
        PhraseAsArray = New cStringToArray2()
        PhraseAsArray.MakeArray(SearchPhrase, "|")
        For Count = 0 To PhraseAsArray.Count - 1
            Value += WordMatch(TextToSearchAgainst, PhraseAsArray.StringArray(Count), Standalone)
        Next
        Return Value
    End Function

    ''' <summary>
    ''' Counts case-insensitive occurrences by restarting InStr one character past each hit, so
    ''' overlapping matches are all counted. Standalone pads the word with spaces first. A blank
    ''' word returns 0.
    ''' </summary>
    Private Function WordMatch(ByVal TextToSearchAgainst As String, ByVal SearchWord As String, Optional ByVal Standalone As Boolean = False) As Integer
        Dim Position, Occurences As Integer
        SearchWord = Trim(SearchWord)
        If SearchWord.Length = 0 Then
            Return 0
        End If

        Position = 0
        Occurences = 0

        If Standalone = True Then
            SearchWord = " " & SearchWord & " "
        End If

        Do
            Position = InStr(Position + 1, TextToSearchAgainst, SearchWord, CompareMethod.Text)
            If Position > 0 Then
                Occurences += 1
            End If
        Loop Until Position = 0
        Return Occurences
    End Function

    ''' <summary>
    ''' Counts the characters of the text that appear in SearchCharacters, ignoring case. "Me &amp;
    ''' You (Live)" gives 2 for the likely-artist set.
    ''' </summary>
    Private Function SymbolMatch(ByVal TextToSearchAgainst As String, ByVal SearchCharacters As String) As Integer
        Dim Count, Occurences As Integer
        For Count = 0 To TextToSearchAgainst.Length - 1
            If InStr(SearchCharacters, TextToSearchAgainst.Substring(Count, 1), CompareMethod.Text) > 0 Then
                Occurences += 1
            End If
        Next

        Return Occurences
    End Function


    ''' <summary>
    ''' After each delimiter is found, the For loop's Next moves Counter one past it, and a
    ''' delimiter directly after the previous one adds no word. The final +1 counts the last word.
    ''' "You're Getting Tired" finds spaces at 7 and 15, giving 3. An empty string gives 1.
    ''' </summary>
    Private Function WordCount(ByVal TextToEvaluate As String, ByVal Delimiter As String) As Integer
        TextToEvaluate = Trim(TextToEvaluate)
        Dim Words, Counter, PreviousPosition As Integer


        Words = 0
        PreviousPosition = -5

        For Counter = 1 To TextToEvaluate.Length - 2
            Counter = InStr(Counter, TextToEvaluate, Delimiter, CompareMethod.Text)
            If Counter = 0 Then
                Exit For
            End If
            If PreviousPosition + 1 < Counter Then
                Words += 1
            End If
            PreviousPosition = Counter
        Next
        Words += 1
        Return Words
    End Function

    ''' <summary>
    ''' Replaces the leftmost remaining occurrence on each pass until none is left. Mid overwrites
    ''' characters in place rather than inserting them.
    ''' </summary>
    Private Function SwapCharacters(ByVal SubjectString As String, ByVal PartToReplace As String, ByVal ReplacementPart As String) As String
        Dim Position As Integer

        Do While InStr(SubjectString, PartToReplace, CompareMethod.Text) > 0
            Position = InStr(SubjectString, PartToReplace, CompareMethod.Text)
            Mid(SubjectString, Position, PartToReplace.Length) = ReplacementPart
        Loop
        Return SubjectString
    End Function

    ''' <summary>
    ''' Tries the longest dash run first, then " - " before a bare "-". So "A -- B" splits on "--",
    ''' and "Sing-Along - Title" splits on " - ", which keeps the inner hyphen. With no dash, "." is
    ''' tried before "," and " ". "-" is returned when nothing matches.
    ''' </summary>
    Private Function GetDelimiter(ByVal TextToEval As String) As String
        'evaluate the string to determine the most probable delimiter

        Dim Chars As String
        Chars = "----"
        If InStr(TextToEval, Chars, CompareMethod.Text) > 0 Then
            Return Chars
        End If

        Chars = "---"
        If InStr(TextToEval, Chars, CompareMethod.Text) > 0 Then
            Return Chars
        End If

        Chars = "--"
        If InStr(TextToEval, Chars, CompareMethod.Text) > 0 Then
            Return Chars
        End If


        Chars = " - "
        If InStr(TextToEval, Chars, CompareMethod.Text) > 0 Then
            Return Chars
        End If

        Chars = "-"
        If InStr(TextToEval, Chars, CompareMethod.Text) > 0 Then
            Return Chars
        End If

        Chars = "."
        If InStr(TextToEval, Chars, CompareMethod.Text) > 0 Then
            Return Chars
        End If

        Chars = ","
        If InStr(TextToEval, Chars, CompareMethod.Text) > 0 Then
            Return Chars
        End If

        Chars = " "
        If InStr(TextToEval, Chars, CompareMethod.Text) > 0 Then
            Return Chars
        End If

        Chars = "-"
        Return Chars

    End Function


End Class
