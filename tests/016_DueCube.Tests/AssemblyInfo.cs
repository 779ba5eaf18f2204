using Xunit;

// The viewers are WinForms windows and their layouts files beside the assembly: one test at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
