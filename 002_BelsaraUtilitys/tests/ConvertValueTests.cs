using Belsara.Utilitys;
using Xunit;

public class ConvertValueTests
{
    // ApplicationChangeOutline: bpto - bpfrom + 1 over the lower issue numbers must be the unit count.
    [Fact]
    public void ToInt_IssueNumberRange_And_BadText()
    {
        Assert.Equal(24, ConvertValue.ToInt("00034") - ConvertValue.ToInt("00011") + 1);
        Assert.Equal(0, ConvertValue.ToInt(""));
        Assert.Equal(0, ConvertValue.ToInt("12a"));
        Assert.Equal(0, ConvertValue.ToInt(null));
    }
}
