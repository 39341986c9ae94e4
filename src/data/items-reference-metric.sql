-- Applied after items-reference.sql for the metric copy (ItemsReference.metric.db3): the items whose
-- name holds a measure take the metric one. Ids, categories and units stay the same.
UPDATE ItemsReference SET Name = 'Rice, 10 kg bag' WHERE Id = 101;
UPDATE ItemsReference SET Name = 'Dried beans, 5 kg bag' WHERE Id = 102;
UPDATE ItemsReference SET Name = 'Flour, 2 kg bag' WHERE Id = 104;
UPDATE ItemsReference SET Name = 'Sugar, 2 kg bag' WHERE Id = 105;
UPDATE ItemsReference SET Name = 'Water, 4 liter jug', Notes = 'Four liters per person per day.' WHERE Id = 201;
UPDATE ItemsReference SET Name = 'Water storage barrel, 200 liter' WHERE Id = 202;
UPDATE ItemsReference SET Name = 'Bottled water, 500 ml' WHERE Id = 203;
UPDATE ItemsReference SET Name = 'Collapsible water container, 20 liter' WHERE Id = 204;
UPDATE ItemsReference SET Notes = 'Two drops per liter of clear water; wait 30 minutes.' WHERE Id = 207;
UPDATE ItemsReference SET Name = 'Gauze pads, 10 x 10 cm' WHERE Id = 304;
UPDATE ItemsReference SET Name = 'Plastic sheeting, 3 x 8 m' WHERE Id = 520;
UPDATE ItemsReference SET Name = 'Tarp, 2.5 x 3 m' WHERE Id = 714;
UPDATE ItemsReference SET Name = 'Propane canister, 450 g' WHERE Id = 905;
UPDATE ItemsReference SET Name = 'Gasoline can, 20 liter' WHERE Id = 906;
UPDATE ItemsReference SET Name = 'Paracord, 15 m' WHERE Id = 1113;
UPDATE ItemsReference SET Name = 'Rope, 30 m' WHERE Id = 1114;
UPDATE ItemsReference SET Name = 'Motor oil, 1 liter' WHERE Id = 1411;
UPDATE ItemsReference SET Name = 'Dog food, 7 kg bag' WHERE Id = 1801;
UPDATE ItemsReference SET Name = 'Cat food, 3 kg bag' WHERE Id = 1802;
