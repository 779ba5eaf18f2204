using Xunit;

// The Due library keeps process-wide state (managers pool, settings, localization): one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
