using Xunit;

// The tests share the program's statics (settings, culture, backup file), so they run one at a time.
[assembly: CollectionBehavior(DisableTestParallelization = true)]
