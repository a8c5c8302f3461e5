/*
 * Tests the low-pass and high-pass filters through IFilter by feeding a steady input of 1 and
 * comparing the outputs with exact expected values. The tests cover default settings, alpha
 * changed through Params() between calls, and Reset.
 */
using System.Linq;
using Brirara.FilterStudy;
using Xunit;

namespace Brirara.FilterStudy.Tests
{
    public class FilterTests
    {
        /// <summary>Applies a steady input of 1 the given number of times and returns the outputs.</summary>
        private static double[] ApplySteadyOne(IFilter filter, int count)
        {
            return Enumerable.Range(0, count).Select(i =>
            {
                double value = 1;
                // Apply must return true for every sample, and the loop index is passed as the
                // ulong sample index.
                Assert.True(filter.Apply(ref value, (ulong)i));
                return value;
            }).ToArray();
        }

        [Fact]
        public void LowPassMovesTowardASteadyInput()
        {
            // With the default settings, each low-pass output is expected to close half the
            // remaining gap to 1.
            Assert.Equal(new[] { 0.5, 0.75, 0.875 }, ApplySteadyOne(new BriraraLowPassFilter(), 3));
        }

        [Fact]
        public void HighPassLetsASteadyInputFade()
        {
            // The high-pass output is expected to halve on each step.
            Assert.Equal(new[] { 0.5, 0.25, 0.125 }, ApplySteadyOne(new BriraraHighPassFilter(), 3));
        }

        [Fact]
        public void AlphaSetThroughParamsTakesEffectOnTheNextApply()
        {
            IFilter lowPass = new BriraraLowPassFilter();
            ApplySteadyOne(lowPass, 1);
            // The first apply runs before the change, so this checks that the new alpha is used on
            // a filter that already has state.
            lowPass.Params()[0].Param = 1;
            Assert.Equal(new[] { 1.0 }, ApplySteadyOne(lowPass, 1));

            IFilter highPass = new BriraraHighPassFilter();
            ApplySteadyOne(highPass, 1);
            highPass.Params()[0].Param = 0.25;
            Assert.Equal(new[] { 0.125 }, ApplySteadyOne(highPass, 1));
        }

        [Fact]
        public void ResetClearsWhatTheFilterRemembersAndKeepsAlpha()
        {
            foreach (IFilter filter in new IFilter[] { new BriraraLowPassFilter(), new BriraraHighPassFilter() })
            {
                filter.Params()[0].Param = 0.25;
                ApplySteadyOne(filter, 2);
                // The filter has already run twice with alpha 0.25, so the expected 0.25 only
                // holds if Reset clears that history while keeping alpha.
                filter.Reset();
                Assert.Equal(0.25, filter.Params()[0].Param);
                Assert.Equal(new[] { 0.25 }, ApplySteadyOne(filter, 1));
            }
        }
    }
}
