/*
 * Loads test assemblies the way ClassMaster does, from an XML list of paths, and checks the tree
 * data built from them: namespaces, types, member signatures, visibility filtering and image keys.
 * TestTarget.dll, built from the Sample types, is expected beside the test binaries. Load reads it
 * either public-only or with internals and looks it up by its file name without the extension.
 */
using System.IO;
using System.Linq;
using ClassMaster.Runtime;
using IxbeRix.TypeServices;
using Xunit;

namespace ClassMaster.Tests
{
    /// <summary>The assembly tree's data as ClassMaster loads it: TestAssys from the settings' XML list.</summary>
    public class TypeServicesTests
    {
        /// <summary>
        /// Resolved against the test binaries' folder, so the path does not depend on the current
        /// directory.
        /// </summary>
        public static readonly string TargetPath = Path.Combine(System.AppDomain.CurrentDomain.BaseDirectory, "TestTarget.dll");
        internal static string Xml(params string[] paths)
        {
            // Each path is wrapped in its own assembly element inside the fixed nesting, so
            // Xml("a.dll", "b.dll") yields two assembly elements in that order.
            return "<elvinia><testing><assemblies>" + string.Concat(paths.Select(p => "<assembly>" + p + "</assembly>")) + "</assemblies></testing></elvinia>";
        }

        static TestAssy Load(bool internals)
        {
            TestAssys assys = new TestAssys();
            // The second argument decides whether non-public types and members are loaded.
            assys.GetTestingAssemblies(Xml(TargetPath), internals);
            // Assemblies are keyed by file name without the extension, so TestTarget.dll is found
            // under "TestTarget".
            return (TestAssy)assys["TestTarget"];
        }

        [Fact]
        public void ListedAssemblyLoadsAndMissingPathFailsOnExpand()
        {
            TestAssys assys = new TestAssys();
            assys.GetTestingAssemblies(Xml(TargetPath, "/no/such/Missing.dll"), false);
            TestAssy ta = Assert.IsType<TestAssy>(assys["TestTarget"]);
            Assert.Contains("Sample.Math.Calculator", ta.Types.Keys);
            // The namespaces come back as exactly these two keys, in this order.
            Assert.Equal(new[] { "Sample.Math", "Sample.Text" }, ta.Namespaces.Keys.ToArray());
            Assert.Contains("Sample.Text.Joiner", ta.Namespaces["Sample.Text"].Types.Keys);

            // A missing file loads lazily: its error surfaces when the node first expands.
            TestAssy missing = Assert.IsType<TestAssy>(assys["Missing"]);
            Assert.Equal("/no/such/Missing.dll", missing.CodeLocation);
            Assert.ThrowsAny<System.IO.IOException>(() => missing.Types);
            // GetNamespace returns the type's namespace, and an empty string when the assembly
            // cannot be read.
            Assert.Equal("Sample.Math", assys.GetNamespace("TestTarget", "Sample.Math.Calculator"));
            Assert.Equal(string.Empty, assys.GetNamespace("Missing", "Sample.Math.Calculator"));
        }

        [Fact]
        public void SignaturesOfMethodsAndConstructors()
        {
            TestType calc = Load(false).Types["Sample.Math.Calculator"];
            // A signature is the method name, then the full parameter type names separated by
            // commas without spaces, then the full return type. An out parameter gets a trailing
            // &, and a property getter appears as its get_ method.
            Assert.NotNull(calc.GetTestMethod("Add(System.Int32,System.String) System.Int32"));
            Assert.NotNull(calc.GetTestMethod("Divide(System.Int32,System.Int32,System.Int32&) System.Void"));
            Assert.NotNull(calc.GetTestMethod("get_Calls() System.Int32"));
            // A constructor signature starts with "New(", then the type name and its own parameter
            // list, as in "New(Calculator(System.Int32)".
            Assert.Equal(new[] { "New(Calculator()", "New(Calculator(System.Int32)" }, calc.Constructors.Select(c => c.Signature).ToArray());
        }

        [Fact]
        public void PublicOnlyVersusInternals()
        {
            TestAssy pub = Load(false);
            // Public-only drops the internal Internals class and the public Failure exception. The
            // public Options enum is missing here and with internals too.
            Assert.DoesNotContain("Sample.Math.Internals", pub.Types.Keys);
            Assert.DoesNotContain("Sample.Math.Options", pub.Types.Keys);
            Assert.DoesNotContain("Sample.Text.Failure", pub.Types.Keys);
            TestType calc = pub.Types["Sample.Math.Calculator"];
            Assert.Null(calc.GetTestMethod("Hidden() System.Void"));
            Assert.Null(calc.GetTestField("_calls"));
            // There are two public constructors, and the internal one taking a string makes three
            // below.
            Assert.Equal(2, calc.Constructors.Count);

            TestAssy all = Load(true);
            Assert.Contains("Sample.Math.Internals", all.Types.Keys);
            Assert.DoesNotContain("Sample.Math.Options", all.Types.Keys);
            calc = all.Types["Sample.Math.Calculator"];
            Assert.NotNull(calc.GetTestMethod("Hidden() System.Void"));
            Assert.NotNull(calc.GetTestField("_calls"));
            Assert.Equal(3, calc.Constructors.Count);
        }

        [Fact]
        public void ImageKeysFollowVisibilityAndStatic()
        {
            TestAssy all = Load(true);
            TestType calc = all.Types["Sample.Math.Calculator"];
            // Type keys: public class gives Type, internal class TypeInternal, abstract Shape
            // Abstract, and static Helpers AbstractStatic.
            Assert.Equal(ImageKeys.Type, calc.ImageKey);
            Assert.Equal(ImageKeys.TypeInternal, all.Types["Sample.Math.Internals"].ImageKey);
            Assert.Equal(ImageKeys.Abstract, all.Types["Sample.Math.Shape"].ImageKey);
            Assert.Equal(ImageKeys.AbstractStatic, all.Types["Sample.Math.Helpers"].ImageKey);

            // Method keys follow access and staticness: public Reset, public static Twice,
            // internal Hidden, private static Secret and protected Guarded. The getter of Calls
            // gets the Property key.
            Assert.Equal(ImageKeys.Method, calc.GetTestMethod("Reset() System.Void").ImageKey);
            Assert.Equal(ImageKeys.MethodStatic, calc.GetTestMethod("Twice(System.Int32) System.Int32").ImageKey);
            Assert.Equal(ImageKeys.MethodInternal, calc.GetTestMethod("Hidden() System.Void").ImageKey);
            Assert.Equal(ImageKeys.MethodPrivateStatic, calc.GetTestMethod("Secret() System.Void").ImageKey);
            Assert.Equal(ImageKeys.MethodProtected, calc.GetTestMethod("Guarded() System.Int32").ImageKey);
            Assert.Equal(ImageKeys.Property, calc.GetTestMethod("get_Calls() System.Int32").ImageKey);

            // Field keys cover public Total, private _calls and internal static Created.
            Assert.Equal(ImageKeys.Field, calc.GetTestField("Total").ImageKey);
            Assert.Equal(ImageKeys.FieldPrivate, calc.GetTestField("_calls").ImageKey);
            Assert.Equal(ImageKeys.FieldInternalStatic, calc.GetTestField("Created").ImageKey);

            // Constructors reuse the method keys: Method for public and MethodInternal for
            // internal.
            Assert.Equal(ImageKeys.Method, calc.GetTestConstructor("New(Calculator()").ImageKey);
            Assert.Equal(ImageKeys.MethodInternal, calc.GetTestConstructor("New(Calculator(System.String)").ImageKey);
            // Interfaces are keyed by their full name.
            Assert.Contains("System.IComparable", all.Types["Sample.Math.Shape"].Interfaces.Keys);
        }
    }
}
