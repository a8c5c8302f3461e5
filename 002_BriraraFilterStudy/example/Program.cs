using System;
using System.Linq;
using Brirara.FilterStudy;

// Runs both filters through IFilter over a short step signal, with alpha set through Params().
double[] signal = { 0, 0, 1, 1, 1, 1, 0, 0 };
foreach (IFilter filter in new IFilter[] { new BriraraLowPassFilter(), new BriraraHighPassFilter() })
{
    IParam alpha = filter.Params()[0];
    alpha.Param = 0.6;
    var outputs = signal.Select((input, i) =>
    {
        double value = input;
        filter.Apply(ref value, (ulong)i);
        return value.ToString("0.000");
    });
    Console.WriteLine($"{filter.FilterName} ({alpha.Name()} {alpha.Param}): {string.Join(" ", outputs)}");
}
