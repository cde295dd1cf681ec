using System;
using System.IO;
using IxviLin.Common.Core.Extensions;
using IxviLin.Utils.PCF.Enums;

namespace IxviLin.Utils.PCF
{
	/// <inheritdoc />
	/// <summary>
	/// Tools for importing a pcf file
	/// </summary>
	public class PcfImporter : PcfBase
	{
		#region member variables
		/// <summary>
		/// One reader per file; Import replaces it for each file in turn and closes it before
		/// moving on or returning.
		/// </summary>
		private PcfStreamReader _reader;
		private Pipeline _currentPipeline;
		private Component _currentComponent;
		private Material _currentMaterial;
		/// <summary>
		/// True when constructed with several file names; selects which of FileName or FileNames
		/// Import reads.
		/// </summary>
		private readonly bool _multi;
		#endregion

		#region properties
		/// <summary>
		/// Gets the PCF file name
		/// </summary>
		public string FileName { get; private set; }

		/// <summary>
		/// Gets the PCF file names
		/// </summary>
		public string[] FileNames { get; private set; }
		#endregion

		#region constructors
		/// <inheritdoc />
		/// <summary>
		/// Initializes a new instance of the <see cref="PcfImporter" /> class.
		/// </summary>
		/// <param name="data">The structure for holding the PCF Data</param>
		/// <param name="fileName">Path to an pcf file</param>
		public PcfImporter(PcfData data, string fileName) : base(data)
		{
			_multi = false;
			FileName = fileName;
			FileNames = null;
			// Both constructors reset the lists, so the data object only holds what this importer
			// reads, and in multi-file mode all files append to the same lists.
			_data.Pipelines = new System.Collections.Generic.List<Pipeline>();
			_data.Materials = new System.Collections.Generic.List<Material>();
		}

		/// <inheritdoc />
		/// <summary>
		/// Initializes a new instance of the <see cref="PcfImporter" /> class.
		/// </summary>
		/// <param name="data">The structure for holding the PCF Data</param>
		/// <param name="fileNames">Paths to pcf files</param>
		public PcfImporter(PcfData data, string[] fileNames) : base(data)
		{
			_multi = true;
			FileName = null;
			FileNames = fileNames;
			_data.Pipelines = new System.Collections.Generic.List<Pipeline>();
			_data.Materials = new System.Collections.Generic.List<Material>();
		}
		#endregion

		#region public methodes
		/// <summary>
		/// Read the PCF file
		/// </summary>
		public Results Import()
		{
			// Stays None only if FileNames is empty, since the loop then never runs.
			Results result = Results.None;

			if (_multi)
			{
				foreach (string fileName in FileNames)
				{
					try
					{
						_reader = new PcfStreamReader(fileName);
					}
					catch (Exception exc)
					{
						// An open failure returns at once; files read before it keep their
						// pipelines and materials in the data object.
						return Error(Results.IOError, "Unable to open '" + fileName + "'", exc.Message);
					}

					result = GetHeader();
					if (result == Results.Success)
					{
						result = GetPipelines();
					}
					if (result == Results.Success)
					{
						result = GetMaterials();
					}

					// Close Reader before return statement 
					_reader.Close();
					_reader.Dispose();

					// Stop at the first file that fails so its result is the one returned; later
					// files are not read.
					if (result != Results.Success) break;
				}
			}
			else
			{
				try
				{
					_reader = new PcfStreamReader(FileName);
				}
				catch (Exception exc)
				{
					return Error(Results.IOError, "Unable to open '" + FileName + "'", exc.Message);
				}

				result = GetHeader();
				if (result == Results.Success)
				{
					result = GetPipelines();
				}
				if (result == Results.Success)
				{
					result = GetMaterials();
				}

				// Close Reader before return statement 
				_reader.Close();
				_reader.Dispose();
			}

			return result;
		}
		#endregion
		#region protected and private methods
		/// <summary>
		/// Read the PCF header
		/// </summary>
		private Results GetHeader()
		{
			// The first non-blank line must carry the identifier and end with the FLS file name,
			// which becomes the header's second word.
			string line = _reader.ReadNonWhitespaceLine();
			if (!line.StartsWith("ISOGEN-FILES"))
				return Error(Results.FaultyHeader, "Not starting with PCF identifier", "PcfImporter.GetHeader()");
			if (!line.EndsWith(".FLS"))
				return Error(Results.FaultyHeader, "FLS file name missing", "PcfImporter.GetHeader()");
			// Guards against a line that has both markers but no room for a name between them.
			if (line.Length < 15)
				return Error(Results.FaultyHeader, "FLS file name incorrect", "PcfImporter.GetHeader()");
			_data.General = new Header(line.GetWord(1));
			try
			{
				do
				{
					line = _reader.ReadNonWhitespaceLine();
					// The first line not starting with UNITS ends the header and stays as the last
					// read line for GetPipelines.
					if (!line.StartsWith("UNITS")) break;
					switch (line.GetWord(0))
					{
						case "UNITS-BORE":
							_data.General.SetUnitBore(line.GetWord(1));
							break;
						case "UNITS-CO-ORDS":
							_data.General.SetUnitCoords(line.GetWord(1));
							break;
						case "UNITS-BOLT-DIA":
							_data.General.SetUnitBoltDiam(line.GetWord(1));
							break;
						case "UNITS-BOLT-LENGTH":
							_data.General.SetUnitBoltLength(line.GetWord(1));
							break;
						case "UNITS-ROTATION":
							_data.General.SetUnitRotation(line.GetWord(1));
							break;
						case "UNITS-STIFFNESS":
							_data.General.SetUnitStiffness(line.GetWord(1));
							break;
						case "UNITS-WEIGHT":
							_data.General.SetUnitWeight(line.GetWord(1));
							break;
						case "UNITS-WEIGHT-LENGTH":
							_data.General.SetUnitWeightPerLength(line.GetWord(1));
							break;
						default:
							// A UNITS line with an unlisted keyword fails the whole header rather
							// than being skipped.
							return Error(Results.FaultyHeader, "Unknown header keyword", "PcfImporter.GetHeader()");
					}
				} while (!_reader.EndOfStream);
				// Reaching the end of the stream also leaves the loop, so a file holding only
				// units is still checked here.
				if (_data.General.IsValid())
				{
					return Results.Success;
				}
			}
			catch (Exception exc)
			{
				return Error(Results.FaultyHeader, "General error reading header.", exc.Message);
			}
			return Error(Results.FaultyHeader, "Header data not complete", "PcfImporter.GetHeader()");
		}

		/// <summary>
		/// Read all the pipelines data
		/// </summary>
		private Results GetPipelines()
		{
			if (_reader.EndOfStream)
			{
				return Error(Results.FaultyPipeline, "Only header data present", "PcfImporter.GetPipelines()");
			}
			// Reuses the line that ended the header loop instead of reading a new one; it must be
			// the first PIPELINE-REFERENCE.
			string line = _reader.LastReadLine();
			if (!IsPipelineReference(line))
			{
				return Error(Results.FaultyPipeline, "No pipeline after header", "PcfImporter.GetPipelines()");
			}

			// Column 0 starts a pipeline or component; column 4 holds an attribute of whichever
			// opened last. Any other indent is an error.
			do // Loop per line
			{
				line = _reader.ReadNonWhitespaceLine();
				// The MATERIALS line is left as the last read line for GetMaterials to check.
				if (line.StartsWith("MATERIALS")) break;
				int indent = line.LeftWhitespace();
				if (indent == 0)
				{
					// IsPipelineReference starts a new pipeline as a side effect, so any other
					// unindented line is a component of the current pipeline.
					if (!IsPipelineReference(line))
					{
						var component = new Component(line.GetWord(0));
						_currentPipeline.Components.Add(component);
						_currentComponent = component;
					}
				}
				else if (indent == 4)
				{
					string keyword = line.GetWord(0);
					// Word -1 is passed as the attribute value.
					string value = line.GetWord(-1);
					// Attributes before the first component belong to the pipeline itself.
					if (_currentComponent == null)
					{
						if (!_currentPipeline.AddAttribute(keyword, value))
						{
							return Error(Results.FaultyPipeline, "Duplicate or invalid attribute keyword: " + keyword + " (in pipeline: " + _currentPipeline?.ToString() + ")", "PcfImporter.GetPipelines()");
						}
					}
					else
					{
						if (!_currentComponent.AddAttribute(keyword, value))
						{
							return Error(Results.FaultyPipeline, "Duplicate or invalid attribute keyword: " + keyword + " (in component: " + _currentComponent?.ToString() + ")", "PcfImporter.GetPipelines()");
						}
					}
				}
				else
				{
					return Error(Results.FaultyPipeline, "Illegal line indenting", "PcfImporter.GetPipelines()");
				}
			} while (!_reader.EndOfStream);
			// Cleared so the next file cannot add components to a pipeline from the previous one.
			_currentPipeline = null;
			_currentComponent = null;
			return Results.Success;
		}

		/// <summary>
		/// Read all the materials data
		/// </summary>
		private Results GetMaterials()
		{
			// A file ending right after its pipelines has no materials section, which is allowed.
			if (_reader.EndOfStream)
			{
				return Results.Success;
			}
			string line = _reader.LastReadLine();
			if (!line.StartsWith("MATERIALS"))
			{
				return Error(Results.UnknownSection, "No materials after pipeline", "PcfImporter.GetMaterials()");
			}

			do // Loop per line
			{
				line = _reader.ReadNonWhitespaceLine();
				int indent = line.LeftWhitespace();
				if (indent == 0)
				{
					// Both calls start a new material as a side effect; the second runs only if
					// the first fails.
					if (!IsMaterialReference(line) && !IsItemReference(line))
					{
						// The error is recorded and reading continues, attributes that follow going
						// to the previous material; GetMaterials then returns FaultyMaterial.
						Error(Results.FaultyMaterial, "Illegal reference found:" + line.GetWord(0), "PcfImporter.GetMaterials()");
					}
				}
				else if (indent == 4)
				{
					string keyword = line.GetWord(0);
					string value = line.GetWord(-1);
					// Needs a material reference above; an indented line straight after MATERIALS
					// finds no current material and is an error.
					if (_currentMaterial != null && _currentMaterial.AddAttribute(keyword, value))
					{
						continue;
					}
					return Error(Results.FaultyMaterial, "Duplicate or invalid attribute keyword: " + keyword + " (in material: " + _currentMaterial?.ToString() + ")", "PcfImporter.GetMaterials()");
				}
				else
				{
					return Error(Results.FaultyMaterial, "Illegal line indenting", "PcfImporter.GetMaterials()");
				}
			} while (!_reader.EndOfStream);
			// Cleared so the next file cannot add attributes to a material from the previous one.
			_currentMaterial = null;
			return ErrorOccurred ? Results.FaultyMaterial : Results.Success;
		}

		/// <summary>
		/// Test if the line is a pipeline reference, and store if so
		/// </summary>
		/// <param name="line">The line to test</param>
		private bool IsPipelineReference(string line)
		{
			// Requires both the keyword and a non-blank name in the second word; either failing
			// leaves the current pipeline unchanged.
			if (!line.StartsWith("PIPELINE-REFERENCE")) return false;
			string pipelineName = line.GetWord(1);
			if (string.IsNullOrWhiteSpace(pipelineName)) return false;
			var pipeline = new Pipeline(pipelineName);
			_data.Pipelines.Add(pipeline);
			_currentPipeline = pipeline;
			// A new pipeline has no component yet, so following attributes go to the pipeline.
			_currentComponent = null;
			return true;
		}

		/// <summary>
		/// Test if the line is a material reference, and store if so
		/// </summary>
		/// <param name="line">The line to test</param>
		private bool IsMaterialReference(string line)
		{
			if (!line.StartsWith("MATERIAL-IDENTIFIER")) return false;
			string materialName = line.GetWord(1);
			if (string.IsNullOrWhiteSpace(materialName)) return false;
			// The flag tells apart materials from MATERIAL-IDENTIFIER lines, passed true, and from
			// ITEM-CODE lines, passed false.
			var material = new Material(materialName, true);
			_data.Materials.Add(material);
			_currentMaterial = material;
			return true;
		}

		/// <summary>
		/// Test if the line is an item reference, and store if so
		/// </summary>
		/// <param name="line">The line to test</param>
		private bool IsItemReference(string line)
		{
			if (!line.StartsWith("ITEM-CODE")) return false;
			// Unlike a material identifier, the name is taken from word -1.
			string materialName = line.GetWord(-1);
			if (string.IsNullOrWhiteSpace(materialName)) return false;
			var material = new Material(materialName, false);
			_data.Materials.Add(material);
			_currentMaterial = material;
			return true;
		}
		#endregion
	}
}
