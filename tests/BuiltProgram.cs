using System.Collections;
using System.Reflection.Metadata;
using System.Reflection.PortableExecutable;
using System.Resources;

/// <summary>A program's .exe as the build made it, read as metadata without loading it.</summary>
sealed class BuiltProgram
{
    readonly byte[] image;

    public BuiltProgram(string folder, string assemblyName)
    {
        // tests/bin/<Configuration>/net10.0/: the programs are built in the same configuration.
        var bin = new DirectoryInfo(AppContext.BaseDirectory);
        var root = bin.Parent!.Parent!.Parent!.Parent!.FullName;
        image = File.ReadAllBytes(Path.Combine(root, folder, "src", "bin", bin.Parent.Name, "net48", assemblyName + ".exe"));
    }

    public bool HasEntryPoint
    {
        get
        {
            using var pe = new PEReader(new MemoryStream(image));
            return pe.PEHeaders.CorHeader!.EntryPointTokenOrRelativeVirtualAddress != 0;
        }
    }

    /// <summary>The entries of the embedded .resources file that is named, each with its raw data.</summary>
    public Dictionary<string, byte[]> Resources(string name)
    {
        using var pe = new PEReader(new MemoryStream(image));
        var metadata = pe.GetMetadataReader();
        foreach (var handle in metadata.ManifestResources)
        {
            var resource = metadata.GetManifestResource(handle);
            if (metadata.GetString(resource.Name) != name) continue;
            var section = pe.GetSectionData(pe.PEHeaders.CorHeader!.ResourcesDirectory.RelativeVirtualAddress).GetReader();
            section.Offset = (int)resource.Offset;
            var bytes = section.ReadBytes(section.ReadInt32());
            var entries = new Dictionary<string, byte[]>();
            using var reader = new ResourceReader(new MemoryStream(bytes));
            foreach (DictionaryEntry entry in reader)
            {
                reader.GetResourceData((string)entry.Key, out _, out var data);
                entries[(string)entry.Key] = data;
            }
            return entries;
        }
        throw new KeyNotFoundException(name);
    }
}
