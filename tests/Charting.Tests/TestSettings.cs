using Xunit;

// libgdiplus isn't safe to draw with from several threads at once, so the tests run one by one.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
