using Xunit;

public class RequestTests
{
    [Fact]
    public void ZalsaNorParsesPairsRepeatsAndMissingNames()
    {
        var r = new ZalsaNor.HTTPRequest();
        r.SetupRequest("first=Ann&last=Lee&card=Visa&card=Amex");
        Assert.Equal("Ann", r.Form("first"));
        Assert.Equal("Lee", r.Form("last"));
        Assert.Equal("Visa,Amex", r.Form("card"));
        Assert.Null(r.Form("missing"));
    }

    [Fact]
    public void PrtSystemInputParsesPairsAndSkipsPiecesWithoutValue()
    {
        var r = new PrtSystemInput.HTTPRequest();
        r.SetupRequest("a=1&flag&b=2&a=3");
        Assert.Equal("1,3", r.Form("a"));
        Assert.Equal("2", r.Form("b"));
        Assert.Null(r.Form("flag"));
    }

    [Fact]
    public void HtmlControlRendersItsTextAsIs()
    {
        var c = new Controls.HtmlControl();
        Assert.Equal("", c.RenderControl());
        c.ControlText = "<b>Hi</b>";
        Assert.Equal("<b>Hi</b>", c.RenderControl());
    }
}
