using System;
using Belsara.Utilitys;

// Example of the library: input box, runtime bit count, text-to-number conversion.
static class Program
{
    [STAThread]
    static void Main()
    {
        string answer = Interaction.InputBox("交付番号（下位）を入力してください。", "入力", "00012", 100, 100);
        Console.WriteLine("InputBox:        \"" + answer + "\" (Cancel gives \"\")");
        Console.WriteLine("ConvertValue.ToInt: " + ConvertValue.ToInt(answer));
        Console.WriteLine("GetRuntimeBit:   " + Interaction.GetRuntimeBit());
    }
}
