/*
 * Calls the program's non-public static Main with no arguments and checks that it returns 1 and
 * prints its usage line.
 */
using System;
using System.IO;
using Xunit;

public class ProgramTests
{
    [Fact]
    public void WithoutAnArgumentPrintsUsageAndReturnsOne()
    {
        var main = Type.GetType("ProgramFilesDllUnlocker.Program, ProgramFilesDllUnlocker", true).GetMethod("Main", System.Reflection.BindingFlags.Static | System.Reflection.BindingFlags.NonPublic);
        var output = new StringWriter();
        var saved = Console.Out;
        Console.SetOut(output);
        try
        {
            Assert.Equal(1, main.Invoke(null, new object[] { new string[0] }));
        }
        finally
        {
            // Restores the console in finally so that a failing assert does not leave it
            // redirected.
            Console.SetOut(saved);
        }
        Assert.Contains("commandline: ProgramFilesDllUnlocker", output.ToString());
    }
}
