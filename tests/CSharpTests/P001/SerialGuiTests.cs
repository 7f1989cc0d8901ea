using Xunit;

// WinForms under Mono (X11) is not safe with windows made on several threads at once: GUI tests of
// different classes running side by side crash the test host. The test classes therefore run one
// after another.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
