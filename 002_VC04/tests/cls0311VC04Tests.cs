/*
 * Tests call cls0311VC04.pdblCalc directly, passing the numbers as strings and a full-width
 * operator symbol. Failures come back as 0 and are reported through the pevtError event.
 */
using System.Collections.Generic;
using VC04;
using Xunit;

public class cls0311VC04Tests
{
    [Fact]
    public void pdblCalc_AppliesEachOperator()
    {
        var calc = new cls0311VC04();
        Assert.Equal(9.5, calc.pdblCalc("7.5", "2", "＋"));
        Assert.Equal(5.5, calc.pdblCalc("7.5", "2", "－"));
        Assert.Equal(15, calc.pdblCalc("7.5", "2", "×"));
        Assert.Equal(3.75, calc.pdblCalc("7.5", "2", "÷"));
        Assert.Equal(double.PositiveInfinity, calc.pdblCalc("5", "0", "÷"));
    }

    [Fact]
    public void pdblCalc_RaisespevtErrorForBadNumberOrOperator()
    {
        var calc = new cls0311VC04();
        var errors = new List<string>();
        // The handler records code and message; the calls below produce code 1 for a missing
        // number and code 2 for a missing operator.
        ErrorEventHandler handler = (intError, strError) => errors.Add(intError + ":" + strError);
        calc.pevtError += handler;
        Assert.Equal(0, calc.pdblCalc("1", "", "＋"));
        Assert.Equal(0, calc.pdblCalc("1", "2", ""));
        Assert.Equal(new[] { "1:数値を指定してください。", "2:演算子を選択してください。" }, errors);

        // After unsubscribing, a failing call adds nothing, so the count stays 2.
        calc.pevtError -= handler;
        calc.pdblCalc("1", "2", "");
        Assert.Equal(2, errors.Count);
    }
}
