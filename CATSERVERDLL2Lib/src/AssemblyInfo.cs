using System.Runtime.CompilerServices;

// The tests compute OTPs of other minutes through the engine's own generator.
[assembly: InternalsVisibleTo("CATSERVERDLL2Lib.Tests")]
