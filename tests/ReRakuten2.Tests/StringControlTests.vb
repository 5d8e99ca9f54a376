Imports ReRakuten2

Public Class StringControlTests
    ''' <summary>
    ''' GetBetween takes the text from the first start mark to the next end mark, so "a[b]c[d]"
    ''' gives "b", and it throws ArgumentException if either mark is absent. DeleteHead cuts through
    ''' the first mark in place.
    ''' </summary>
    <Fact> Public Sub StrictFormsFindTheFirstMarksAndThrowWhenOneIsMissing()
        Assert.Equal("b", StringControl.GetBetween("a[b]c[d]", "[", "]"))
        Assert.Throws(Of ArgumentException)(Function() StringControl.GetBetween("a[b", "[", "]"))
        Assert.Throws(Of ArgumentException)(Function() StringControl.GetBetween("ab]", "[", "]"))
        Dim text As String = "x<TR>y<TR>z"
        StringControl.DeleteHead(text, "<TR>")
        Assert.Equal("y<TR>z", text)
        Assert.Throws(Of ArgumentException)(Sub() StringControl.DeleteHead(text, "<TD>"))
    End Sub

    ''' <summary>
    ''' The 2 forms give "" or leave the text unchanged when a mark is missing, and DeleteHead2 with
    ''' "&gt;" drops everything up to the first "&gt;".
    ''' </summary>
    <Fact> Public Sub ForgivingFormsGiveEmptyOrLeaveTheTextWhenAMarkIsMissing()
        Assert.Equal("", StringControl.GetBetween2("a[b", "[", "]"))
        Assert.Equal("b", StringControl.GetBetween2("a[b]", "[", "]"))
        Dim text As String = "<A href=""u"">Title"
        StringControl.DeleteHead2(text, "<B>")
        Assert.Equal("<A href=""u"">Title", text)
        StringControl.DeleteHead2(text, ">")
        Assert.Equal("Title", text)
    End Sub

    ''' <summary>
    ''' Decrypting with the same key restores the original text.
    ''' </summary>
    <Fact> Public Sub PasswordCipherRoundTripsAndHidesThePlainText()
        Dim sealed As String = StringControl.EncryptString("パスワード123", PasswordKey)
        Assert.DoesNotContain("パスワード123", sealed)
        Assert.Equal("パスワード123", StringControl.DecryptString(sealed, PasswordKey))
    End Sub
End Class
