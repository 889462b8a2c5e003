/*
 * Runs the built Sys program as a child process through dotnet and checks only what it prints.
 * With a reachable card address it prints voltage lines and stops on a key press. With an address
 * that cannot be opened it prints one message and exits.
 */
using System;
using System.Diagnostics;
using System.IO;
using Xunit;

// The tests share the simulated cards of one process, so they run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]

namespace Sys.Tests
{
    public class ProgramTests
    {
        /// <summary>
        /// The address is added as its own argument, so it reaches the program as one value. Both
        /// standard streams are redirected so a test can send the key and read every line.
        /// </summary>
        static Process Start(string strArgument)
        {
            var info = new ProcessStartInfo("dotnet")
            {
                RedirectStandardInput = true,
                RedirectStandardOutput = true,
                UseShellExecute = false,
            };
            info.ArgumentList.Add(Path.Combine(AppContext.BaseDirectory, "Sys.dll"));
            info.ArgumentList.Add(strArgument);
            return Process.Start(info)!;
        }

        [Fact]
        public void SamplesVoltsUntilAKeyArrives()
        {
            using var process = Start("127.0.0.1");
            // The first line must hold four readings, each with four decimals and a "V" suffix,
            // for example "-0.0012 V", separated by spaces.
            Assert.Matches(@"^-?\d+\.\d{4} V( +-?\d+\.\d{4} V){3}$", process.StandardOutput.ReadLine());
            // Flush pushes the single key out at once. Without it the program could keep sampling
            // until the 10-second wait gives up.
            process.StandardInput.Write('q');
            process.StandardInput.Flush();
            Assert.DoesNotContain("failed", process.StandardOutput.ReadToEnd());
            Assert.True(process.WaitForExit(10000));
        }

        [Fact]
        public void SaysWhenTheCardCannotBeOpened()
        {
            using var process = Start("no.such.card");
            Assert.Equal("The card at no.such.card could not be opened.", process.StandardOutput.ReadToEnd().Trim());
        }
    }
}
