/*
 * Checks the licence wrapper. Init takes a module code list and a name list paired by position and
 * records a refusal per module when no licence is obtained from the given URL. A wrapped module
 * licence turns its option string into a licence type and a reseller code. A subclass of the
 * underlying module licence supplies chosen option strings, so the parsing can be checked without
 * a licence source.
 */
using System;
using DBLicences;
using Xunit;

namespace DBLicences.Tests
{
    public class DBLicencesTests
    {
        [Fact]
        public void InitLeavesEveryModuleUnlicensedWithTheRefusal()
        {
            Licences licences = new LicencesClass();
            // Codes and names are comma-separated lists paired by position, two of each here.
            licences.Init("SKETCH,SIMULATION", "Sketch,Simulation", "4.2", "http://127.0.0.1:8421/syratix");

            foreach (string code in new[] { "SKETCH", "SIMULATION" })
            {
                ModuleLicence licence = licences[code];
                Assert.False(licence.Licensed);
                // Each refused module carries the same "-2: " prefix, a type of Invalid and an
                // empty reseller code rather than null.
                Assert.StartsWith("-2: ", licence.Message);
                Assert.Equal(LicenceType.Invalid, licence.LicenceType);
                Assert.Equal("", licence.ResellerCode);
            }
        }

        [Fact]
        public void InitRejectsCodesAndNamesOfDifferentCounts()
        {
            // Two codes against one name fail as a plain Exception, not a more specific type, with
            // the message prefix checked below.
            Exception e = Assert.Throws<Exception>(() => new LicencesClass().Init("SKETCH,SIMULATION", "Sketch", "4.2", "http://127.0.0.1:8421/syratix"));
            Assert.StartsWith("LicenceManager Exception: Different number of Module Codes And Names", e.Message);
        }

        /// <summary>
        /// A licence as a licence source would give it; the stand-in never gives one, so the rule
        /// for the option letters is checked on this test double.
        /// </summary>
        class LicenceWithOptions : ObveTra.ModuleLicence
        {
            readonly string options_;
            /// <summary>
            /// The base constructor fixes the module as SKETCH. Only the overrides below matter to
            /// the parsing checks.
            /// </summary>
            internal LicenceWithOptions(string options) : base("SKETCH", "Sketch", "Syratix_SKETCH", "4.2", false, null) { options_ = options; }
            public override bool Licensed => true;
            public override string Options => options_;
            public override string Customer => "Customer";
            public override string ActivationKey => "KEY";
        }

        [Fact]
        public void LicenceTypeComesFromTheFirstOptionLetterAndResellerFromTheSecond()
        {
            // Options split on commas, and the first entry's letter picks the type: S Standard, V
            // Evaluation, E Education, D Student, P Payg. Any other letter, or no entry at all,
            // gives Invalid.
            Assert.Equal(LicenceType.Standard, new ModuleLicenceClass(new LicenceWithOptions("S,R12")).LicenceType);
            Assert.Equal(LicenceType.Evaluation, new ModuleLicenceClass(new LicenceWithOptions("V")).LicenceType);
            Assert.Equal(LicenceType.Education, new ModuleLicenceClass(new LicenceWithOptions("E")).LicenceType);
            Assert.Equal(LicenceType.Student, new ModuleLicenceClass(new LicenceWithOptions("D")).LicenceType);
            Assert.Equal(LicenceType.Payg, new ModuleLicenceClass(new LicenceWithOptions("P")).LicenceType);
            Assert.Equal(LicenceType.Invalid, new ModuleLicenceClass(new LicenceWithOptions("X,R12")).LicenceType);
            Assert.Equal(LicenceType.Invalid, new ModuleLicenceClass(new LicenceWithOptions("")).LicenceType);
            // Only the second entry is the reseller code; a third entry such as Z is ignored.
            Assert.Equal("R12", new ModuleLicenceClass(new LicenceWithOptions("S,R12,Z")).ResellerCode);
            // An empty first entry is dropped, so the reseller code is taken as the type letter.
            ModuleLicence shifted = new ModuleLicenceClass(new LicenceWithOptions(",R12"));
            Assert.Equal(LicenceType.Invalid, shifted.LicenceType);
            Assert.Equal("", shifted.ResellerCode);
        }
    }
}
