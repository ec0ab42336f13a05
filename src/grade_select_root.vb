''' <summary>
''' Plain data holders with no behaviour of their own: the first root groups arrays of
''' pattern-and-value pairs plus string lists for idles and boot, while a separate root carries a
''' status code, a message and an array of results, each pairing a reply text with a perplexity
''' score.
''' </summary>
Public Class grade_select_root
    Property questions() As grade_select_questions()
    Property answers() As grade_select_answers()
    Property speeches() As grade_select_speeches()
    Property charas() As grade_select_charas()
    Property idles() As String()
    Property times() As grade_select_times()
    Property boot() As String()
    Property formats() As grade_select_formats()
End Class
''' <summary>
''' Six classes here share this same regexp and value shape, and nothing in them compiles or checks
''' the pattern text.
''' </summary>
Public Class grade_select_questions
    Property regexp() As String
    Property value() As String
End Class
Public Class grade_select_answers
    Property regexp() As String
    Property value() As String
End Class
Public Class grade_select_speeches
    Property regexp() As String
    Property value() As String
End Class
Public Class grade_select_charas
    Property regexp() As String
    Property value() As String
End Class
Public Class grade_select_times
    Property regexp() As String
    Property value() As String
End Class
Public Class grade_select_formats
    Property regexp() As String
    Property value() As String
End Class
Public Class grade_select_results
    Property perplexity() As Double
    Property reply() As String
End Class
Public Class grade_select_root_a3rt
    Property status() As Integer
    Property message() As String
    Property results() As grade_select_results()
End Class
