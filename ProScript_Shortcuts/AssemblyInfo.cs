using System.Runtime.CompilerServices;

// The test calls modRun.Main directly.
[assembly: InternalsVisibleTo("Shortcuts.Tests")]
