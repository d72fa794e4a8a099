// Names this part uses for classes of App or Telsano that go by another name there.
global using DataContainer = Connection;
global using DbFactory = DatabaseFactory;
global using VerifierBase = DatabaseProvider;
global using OperationResult = ResultCounter;
global using WindowLayoutStore = WindowLayoutSettings;
global using SettingsStore = IniFile;
global using ChangeTracker = ImeController;
global using DatabaseEditDialog = AppEditForm;
global using CandidateDialog = CandidateSelectionDialog;
global using PageLookup = AddressService;
global using SearchResult = AddressRecord;
